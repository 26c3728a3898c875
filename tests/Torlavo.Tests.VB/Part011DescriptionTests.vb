Imports Torlavo.mDescr

Namespace Part011

    Public Class Part011DescriptionTests

        ''' <summary>
        ''' Each description frame of a property opens, shows the dossier's description, saves what is changed
        ''' (its text boxes and check boxes) and shows it again when reopened.
        ''' </summary>
        <Fact>
        Public Sub Each_property_description_frame_shows_and_saves_the_dossier_description()
            Dim frames As New Dictionary(Of String, Func(Of Form)) From {
                {"M", Function() New FramePERVALMaison()}, {"A", Function() New FramePERVALAppartment()},
                {"I", Function() New FramePERVALImmeuble()}, {"G", Function() New FramePERVALGarage()},
                {"L", Function() New FramePERVALLocalA()}, {"AG", Function() New FramePERVALBienAgricole()}}
            Dans_un_dossier(
                Sub()
                    For Each frame In frames
                        Using f As Form = frame.Value.Invoke()
                            f.Show()
                            Dim ville As Control = f.Controls.Find("Txt_Perval_" & frame.Key & "_Adresse_Ville", True).Single()
                            Assert.Equal("", ville.Text)
                            ville.Text = "Lyon " & frame.Key
                            CType(f.Controls.Find("Btn_PERVAL_" & frame.Key & "_Valider", True).Single(), Button).PerformClick()
                        End Using
                    Next
                    Using f As New FramePERVALMaison()
                        f.Chk_PERVAL_M_type_villa.Checked = True
                        f.Show()
                        Assert.False(f.Chk_PERVAL_M_type_villa.Checked)
                        f.Chk_PERVAL_M_type_villa.Checked = True
                        f.Btn_PERVAL_M_Valider.PerformClick()
                    End Using
                    For Each frame In frames
                        Using f As Form = frame.Value.Invoke()
                            f.Show()
                            Assert.Equal("Lyon " & frame.Key, f.Controls.Find("Txt_Perval_" & frame.Key & "_Adresse_Ville", True).Single().Text)
                            If TypeOf f Is FramePERVALMaison Then Assert.True(CType(f, FramePERVALMaison).Chk_PERVAL_M_type_villa.Checked)
                        End Using
                    Next
                End Sub)
        End Sub

        ''' <summary>Runs the action with the current dossier in a folder of its own, removed afterwards.</summary>
        Private Shared Sub Dans_un_dossier(action As Action)
            Dim v = Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme
            Dim racine As String = Path.Combine(Path.GetTempPath(), "perval_" & Guid.NewGuid().ToString("N"))
            v.Dossier_Client_Repertoire_racine = racine
            v.Dossier_Client_Sous_Repertoire = "42"
            Try
                action()
            Finally
                v.Dossier_Client_Repertoire_racine = Nothing
                v.Dossier_Client_Sous_Repertoire = Nothing
                If Directory.Exists(racine) Then Directory.Delete(racine, True)
            End Try
        End Sub

        ''' <summary>
        ''' The premises frame saves the usage and year boxes ticked on "Valider" in the dossier's table PVLlocal, and
        ''' shows them ticked again when reopened.
        ''' </summary>
        <Fact>
        Public Sub The_premises_frame_saves_and_shows_again_its_usages_and_year()
            Dans_un_dossier(
                Sub()
                    Using f As New FramePERVALLocalA()
                        f.Show()
                        f.Chk_Perval_L_Usage_Bureau.Checked = True
                        f.Chk_Perval_L_Usage_Commerce.Checked = True
                        f.Chk_PERVAL_L_annee_1948.Checked = True
                        f.Btn_PERVAL_L_Valider.PerformClick()
                    End Using
                    Using f As New FramePERVALLocalA()
                        f.Show()
                        Assert.True(f.Chk_Perval_L_Usage_Bureau.Checked AndAlso f.Chk_Perval_L_Usage_Commerce.Checked AndAlso f.Chk_PERVAL_L_annee_1948.Checked)
                        Assert.False(f.Chk_Perval_L_Usage_Hotel.Checked)
                    End Using
                End Sub)
        End Sub

        ''' <summary>The land frame shows the dossier's description, saves what is changed and prints what is saved.</summary>
        <Fact>
        Public Sub The_land_frame_shows_and_saves_the_dossier_description()
            Dans_un_dossier(
                Sub()
                    Using f As New FramePERVALTerrain()
                        f.Show()
                        Assert.Equal("", f.Txt_Perval_T_Adresse_Ville.Text)
                        f.Txt_Perval_T_Adresse_Ville.Text = "Lyon"
                        f.Txt_PERVAL_T_Surface.Text = "850"
                        f.Btn_PERVAL_T_Valider.PerformClick()
                    End Using
                    Using f As New FramePERVALTerrain()
                        f.Show()
                        Assert.Equal("Lyon", f.Txt_Perval_T_Adresse_Ville.Text)
                        Assert.Equal("850", f.Txt_PERVAL_T_Surface.Text)
                        f.Btn_PERVAL_T_Recuperer.PerformClick()
                    End Using
                    Assert.True(File.Exists(Path.ChangeExtension(Fichier_base_PERVAL("PERVAL_Terrain"), ".pdf")))
                End Sub)
        End Sub

        ''' <summary>
        ''' The lead (CREP) description frame shows the dossier's CREP line, saves what is changed in the dossier's base,
        ''' and shows it again once the dossier is opened again.
        ''' </summary>
        <Fact>
        Public Sub The_lead_description_frame_shows_and_saves_the_dossier_description()
            Dim admin = Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin
            Dim dossier As String = Path.Combine(Path.GetTempPath(), "crep_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
            admin.Rep_Absolu_dossier_client = dossier
            Try
                Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Client(True)
                Using f As New FrameDescription_Crep()
                    f.Show()
                    Assert.Equal("", f.Cmb_Subsrtat.Text)
                    f.Cmb_Localisation_element.Text = "Cuisine"
                    f.Cmb_Subsrtat.Text = "Plâtre"
                    f.Cmb_mesure.Text = "1,2"
                    f.BtnEnregistrer.PerformClick()
                End Using
                Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Client(True)
                Assert.Equal("Plâtre", Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.VDossier_Client.General_Liste_Desciption_CREP.Single().Substrat)
                Using f As New FrameDescription_Crep()
                    f.Show()
                    Assert.Equal("Cuisine", f.Cmb_Localisation_element.Text)
                    Assert.Equal("1,2", f.Cmb_mesure.Text)
                End Using
            Finally
                admin.Rep_Absolu_dossier_client = Nothing
                Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.VDossier_Client = New Torlavo.Virtualisation.C__Dossier_Client()
                If Directory.Exists(dossier) Then Directory.Delete(dossier, True)
            End Try
        End Sub

        ''' <summary>The frame of the other lead (CREP) elements lists its 18 element buttons once loaded.</summary>
        <Fact>
        Public Sub The_other_lead_elements_frame_lists_its_buttons_when_it_opens()
            Using f As New FrameDescription_Crep_Autres()
                Assert.Null(f.TableauBoutons)
                f.Show()
                Assert.Equal(18, f.TableauBoutons.Count)
                Assert.Same(f.Btn_Element17, f.TableauBoutons(17))
            End Using
        End Sub

    End Class

End Namespace
