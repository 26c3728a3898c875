Imports Torlavo.mDescr

Namespace Part011

    Public Class Part011DescriptionTests

        ''' <summary>Each description frame of a property opens with its controls.</summary>
        <Fact>
        Public Sub Each_property_description_frame_opens()
            Dim frames As Form() = {New FramePERVALMaison(), New FramePERVALAppartment(),
                                    New FramePERVALImmeuble(), New FramePERVALBienViticole(),
                                    New FramePERVALLocalA(), New FramePERVALBienAgricole()}
            For Each f As Form In frames
                Using f
                    f.Show()
                    Assert.True(f.Visible, f.Name)
                    Assert.NotEmpty(f.Controls)
                    f.Close()
                End Using
            Next
        End Sub

        ''' <summary>The land frame shows the dossier's description, saves what is changed and prints what is saved.</summary>
        <Fact>
        Public Sub The_land_frame_shows_and_saves_the_dossier_description()
            Dim v = Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme
            Dim racine As String = Path.Combine(Path.GetTempPath(), "perval_" & Guid.NewGuid().ToString("N"))
            v.Dossier_Client_Repertoire_racine = racine
            v.Dossier_Client_Sous_Repertoire = "42"
            Try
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
                Assert.True(File.Exists(Path.Combine(racine, "42", "PERVAL_Terrain.pdf")))
            Finally
                v.Dossier_Client_Repertoire_racine = Nothing
                v.Dossier_Client_Sous_Repertoire = Nothing
                If Directory.Exists(racine) Then Directory.Delete(racine, True)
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
