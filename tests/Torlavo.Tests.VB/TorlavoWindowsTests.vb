Imports System.Threading
Imports Torlavo.MsOutlook
Imports Torlavo.Param
Imports Torlavo.Virtualisation
Imports Torlavo.Mise_a_jour
Imports Torlavo.Fonction_LDiag
Imports Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel

''' <summary>
''' Parts 003 and 022: the settings window and its screens, over a fresh settings folder, and the import
''' and export of settings; the Outlook mail through the Outlook stand-in (stubs/Outlook),
''' whose sent mails land as .eml files in the outbox folder of the setting TORLAVO_BOITE_ENVOI; the updater against
''' the update server stand-in (stubs/UpdateServer/server.py), started on a free port over a fresh folder; the
''' activation window against the licence server stand-in (stubs/LicenceServer/server.py), which refuses every licence.
''' </summary>
Public Class TorlavoWindowsTests
    Implements IDisposable

    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), "fenetres_torlavo_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dossier)
        Mdl_Parametres.Repertoire_Parametres = Path.Combine(dossier, "Parametres")
        Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP = Nothing
        Environment.SetEnvironmentVariable("TORLAVO_BOITE_ENVOI", Path.Combine(dossier, "envoi"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dossier, True)
    End Sub

    <Fact>
    Public Sub Un_mail_part_par_Outlook_avec_sa_piece_jointe()
        Dim rapport As String = Path.Combine(dossier, "rapport.pdf")
        File.WriteAllText(rapport, "%PDF-1.4 rapport")
        Dim mail As New ClassEmail("client@example.org", "Rapport de repérage", "Veuillez trouver le rapport ci-joint.", New List(Of String) From {rapport}, 1)
        mail.Envoi()
        Dim eml As String = File.ReadAllText(Directory.GetFiles(Path.Combine(dossier, "envoi"), "*.eml").Single())
        Assert.Contains("To: client@example.org", eml)
        Assert.Contains("rapport.pdf", eml)
    End Sub

    ' Acts once, from a timer, on the first open window of type T while the program shows a modal window.
    Private Shared Sub Pendant(Of T As Form)(ByVal agir As Action(Of T))
        Dim minuterie As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler minuterie.Tick, Sub()
                                       Dim fenetre As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                       If fenetre Is Nothing Then Return
                                       minuterie.Stop()
                                       agir(fenetre)
                                   End Sub
        minuterie.Start()
    End Sub

    ' The settings window as the program opens it, on the tab given; agir runs in it, then it is closed. A quit
    ' message that a program tested before leaves on this thread (TalleFen's Quitter) ends the first modal loop
    ' at once: the window is then opened again.
    Private Shared Sub Parametres(ByVal onglet As String, ByVal agir As Action(Of FrameParam_Parametres))
        Dim fait As Boolean = False
        Pendant(Of FrameParam_Parametres)(Sub(fenetre)
                                              agir(fenetre)
                                              fait = True
                                              fenetre.Close()
                                          End Sub)
        For essai As Integer = 1 To 3
            Mdl_Variables_et_Fonctions.Ouvrir_Fenetre_Parametres_logiciel(False, onglet, "", False, Nothing)
            If fait Then Exit For
        Next
        Assert.True(fait)
    End Sub

    <Fact>
    Public Sub La_fenetre_des_parametres_ouvre_les_fiches_enregistrees_et_enregistre_ce_qui_change()
        Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante = New List(Of C_Donnees_Labo_Amiante) From {New C_Donnees_Labo_Amiante With {.nom = "Labo Est", .COFRAQ = "1-2345", .adresse = "3 rue des Lilas"}}
        Mdl_Parametres.Enregistrer_Parametres()
        Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante = Nothing
        Dim vu As String = ""
        Parametres("Onglet_Laboratoires", Sub(fenetre)
                                               vu = fenetre.Tab_Parametres.SelectedTab.Name
                                               Pendant(Of FrameParam_LaboAmiante)(Sub(ecran)
                                                                                      vu &= " " & ecran.Txt_BD_Labo_Amiante_CofraqSiret.Text
                                                                                      ecran.Txt_BD_Labo_Amiante_Adresse.Text = "5 rue des Roses"
                                                                                      ecran.Btn_Valider_et_fermer.PerformClick()
                                                                                  End Sub)
                                               fenetre.DTGV_BD_Labo_Amiante.ContextMenuStrip.Items("Modifier").PerformClick()
                                               Pendant(Of FrameParam_Appareil_Plomb)(Sub(ecran)
                                                                                         ecran.Txt_BD_Appareil_NumSerie.Text = "S-77"
                                                                                         ecran.Btn_Valider_et_fermer.PerformClick()
                                                                                     End Sub)
                                               fenetre.DTGV_BD_Appareils.ContextMenuStrip.Items("Ajouter").PerformClick()
                                               vu &= " " & fenetre.DTGV_BD_Appareils.Rows.Count
                                           End Sub)
        Assert.Equal("Onglet_Laboratoires 1-2345 1", vu)
        Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante = Nothing
        Mdl_Parametres.Charger_Parametres()
        Assert.Equal("5 rue des Roses", Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante.Single().adresse)
        Assert.Equal("S-77", Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP.Single().num_serie)
    End Sub

    <Fact>
    Public Sub Une_fiche_ajoutee_puis_fermee_sans_valider_n_est_pas_gardee()
        Parametres("Onglet_Appareils", Sub(fenetre)
                                            Pendant(Of FrameParam_Appareil_Plomb)(Sub(ecran)
                                                                                      ecran.Txt_BD_Appareil_Nom.Text = "XRF abandonné"
                                                                                      ecran.Close()
                                                                                  End Sub)
                                            fenetre.DTGV_BD_Appareils.ContextMenuStrip.Items("Ajouter").PerformClick()
                                        End Sub)
        Mdl_Parametres.Charger_Parametres()
        Assert.Empty(Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP)
    End Sub

    <Fact>
    Public Sub La_numerotation_montre_les_prefixes_enregistres_et_enregistre_ceux_qui_changent()
        Ref_Config.GNum_ZPSO_prefix = "Z"
        Mdl_Parametres.Enregistrer_Parametres()
        Ref_Config.GNum_ZPSO_prefix = Nothing
        Dim vu As String = ""
        Parametres("Onglet_Numerotation", Sub(fenetre)
                                               Pendant(Of FrameNumerotation)(Sub(ecran)
                                                                                 vu = ecran.Txt_Prefix_Num_ZPSO.Text
                                                                                 ecran.Txt_Prefix_Num_Croquis.Text = "CR-"
                                                                                 ecran.Btn_Enregistrement_Params.PerformClick()
                                                                                 ecran.Close()
                                                                             End Sub)
                                               fenetre.Btn_Numerotation.PerformClick()
                                           End Sub)
        Assert.Equal("Z", vu)
        Ref_Config.GNum_point_plan_prefix = Nothing
        Mdl_Parametres.Charger_Parametres()
        Assert.Equal("CR-", Ref_Config.GNum_point_plan_prefix)
        Assert.Contains("GNum_point_plan_prefix=CR-", File.ReadAllLines(Path.Combine(dossier, "Parametres", "Numerotation.ini")))
    End Sub

    <Fact>
    Public Sub La_zone_d_echange_selectionnee_est_modifiee_et_enregistree()
        Mdl_Variables_et_Fonctions.Liste_ZoneEchange = New List(Of C_Donnees_Zones_Echange) From {New C_Donnees_Zones_Echange With {.Label_group = "Agence", .Ref_group = "Z1", .Mdp = "ancien"}}
        Mdl_Parametres.Enregistrer_Parametres()
        Dim vu As String = ""
        Parametres("Onglet_ZoneEchange", Sub(fenetre)
                                              Pendant(Of FrameParam_ZoneEchange)(Sub(ecran)
                                                                                     vu = ecran.Cmb_Info_Web_IDZoneEchange.Text
                                                                                     ecran.Cmb_Info_Web_MDP.Text = "nouveau"
                                                                                     ecran.BtnValider.PerformClick()
                                                                                 End Sub)
                                              fenetre.Btn_Modifier_ZoneEchange.PerformClick()
                                          End Sub)
        Assert.Equal("Z1", vu)
        Mdl_Parametres.Charger_Parametres()
        Assert.Equal("nouveau", Mdl_Variables_et_Fonctions.Liste_ZoneEchange.Single().Mdp)
    End Sub

    <Fact>
    Public Sub Les_parametres_exportes_sont_reimportes_selon_les_types_choisis()
        Ref_Config.GNum_photo_plan_prefix = "PH"
        Ref_Config.Amiante_Labo_nom = "Labo exporté"
        Mdl_Parametres.Enregistrer_Parametres()
        Dim fichier As String = Path.Combine(dossier, "export.zip")
        Creation_Fichier_parametres_LD(Mdl_Parametres.Repertoire_Parametres, fichier, False)
        Ref_Config.GNum_photo_plan_prefix = "autre"
        Ref_Config.Amiante_Labo_nom = "autre"
        Mdl_Parametres.Enregistrer_Parametres()

        ' As the import window does it: the kinds unchecked are not taken.
        Dim fenetre As New Frm_Type_Importation_Parametres With {.Chemin_fichier_parametre = fichier}
        fenetre.Show()
        fenetre.chkParalogiciel.Checked = False
        fenetre.Btn_lancer_importation.PerformClick()
        Assert.Equal(DialogResult.OK, fenetre.DialogResult)
        Assert.Equal("PH", Ref_Config.GNum_photo_plan_prefix)
        Assert.Equal("autre", Ref_Config.Amiante_Labo_nom)
    End Sub

    <Fact>
    Public Sub Un_fichier_de_parametres_qui_ne_se_decompresse_pas_est_refuse()
        Ref_Config.GNum_photo_plan_prefix = "PH"
        Mdl_Parametres.Enregistrer_Parametres()
        Dim fichier As String = Path.Combine(dossier, "faux.zip")
        File.WriteAllText(fichier, "GNum_photo_plan_prefix=X")
        Dim fenetre As New Frm_Type_Importation_Parametres With {.Chemin_fichier_parametre = fichier}
        fenetre.Show()
        fenetre.Btn_lancer_importation.PerformClick()
        Assert.True(fenetre.Visible)
        Assert.StartsWith("Importation impossible", fenetre.Lbl_Texte_source_importation.Text)
        Assert.Equal("PH", Ref_Config.GNum_photo_plan_prefix)
        fenetre.Close()
    End Sub

    <Fact>
    Public Sub Une_boite_de_saisie_rend_le_texte_valide_ou_a_son_delai_la_valeur_d_annulation()
        Dim boite As New Input_texte_simple("Nom du dossier :", "Saisie", "D-001")
        boite.Show()
        Application.DoEvents()
        Assert.False(boite.IsDisposed)
        boite.TextBox1.Text = "D-002"
        boite.Btn_Valider.PerformClick()
        Assert.Equal("D-002", boite.Tag)
        Dim minutee As New Input_texte_simple("Nom du dossier :", "Saisie", "D-001", 100, "annulé")
        Try
            minutee.Show()
        Catch ex As ObjectDisposedException
        End Try
        Assert.True(minutee.IsDisposed)
        Assert.Equal("annulé", minutee.Tag)
    End Sub

    ' The number input box shows its prompt, its box and each key of its keypad in the window, apart from the others.
    <Fact>
    Public Sub La_saisie_d_un_nombre_montre_chaque_touche_a_sa_place()
        Using saisie As New Input_texte_nombre("Rentrer un nombre de mesure puis valider", "Mesure", "12")
            saisie.Show()
            Dim controles As List(Of Control) = saisie.Controls.Cast(Of Control)().ToList()
            For Each c As Control In controles
                Assert.True(saisie.ClientRectangle.Contains(c.Bounds), c.Name)
                Assert.DoesNotContain(controles, Function(autre) autre IsNot c AndAlso autre.Bounds.IntersectsWith(c.Bounds))
            Next
        End Using
    End Sub

    Private Function Demarrer_serveur_de_mise_a_jour(ByVal racine As String) As Process
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        Dim serveur As Process = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(depot, "stubs", "UpdateServer", "server.py")}"" --root ""{racine}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Environment.SetEnvironmentVariable("TORLAVO_MAJ_SERVEUR", "http://127.0.0.1:" & serveur.StandardOutput.ReadLine() & "/")
        Return serveur
    End Function

    ' As the updater is started: Main_Outil_MAJ_Init with the folder to bring up to date, on its own UI thread;
    ' returns the report once the window shows one, then closes the window.
    Private Shared Function Mettre_a_jour(ByVal local As String) As Frm_MAJ_Fichiers_Manquants
        Dim outil As New Thread(Sub() Mdl_Main.Main_Outil_MAJ_Init({local})) With {.IsBackground = True}
        outil.SetApartmentState(ApartmentState.STA)
        Mdl_Main._fram_MAJ_Fichiers_Manquants = Nothing
        outil.Start()
        Dim limite As Date = Date.Now.AddSeconds(30)
        Do Until Date.Now > limite OrElse (Mdl_Main._fram_MAJ_Fichiers_Manquants IsNot Nothing AndAlso
            (Mdl_Main._fram_MAJ_Fichiers_Manquants.StatusTextGauche1.Text <> "" OrElse Mdl_Main._fram_MAJ_Fichiers_Manquants.LlConnectSuccess.Visible))
            Thread.Sleep(50)
        Loop
        Dim fenetre As Frm_MAJ_Fichiers_Manquants = Mdl_Main._fram_MAJ_Fichiers_Manquants
        fenetre.Invoke(Sub() fenetre.Close())
        Assert.True(outil.Join(TimeSpan.FromSeconds(10)))
        Return fenetre
    End Function

    <Fact>
    Public Sub La_mise_a_jour_telecharge_ce_qui_manque_ou_a_change_et_le_rapporte()
        Dim racine As String = Path.Combine(dossier, "serveur")
        Directory.CreateDirectory(Path.Combine(racine, "fichiers", "modeles"))
        File.WriteAllText(Path.Combine(racine, "fichiers", "modeles", "rapport.docx"), "modèle v2")
        File.WriteAllText(Path.Combine(racine, "fichiers", "aide.pdf"), "aide")
        File.WriteAllText(Path.Combine(racine, "fichiers", "nouveau.txt"), "nouveau")
        File.WriteAllText(Path.Combine(racine, "fichiers", "exclu.txt"), "exclu")
        File.WriteAllText(Path.Combine(racine, "liste_options.json"), "{""exclu.txt"": {""exclus_telechargement"": true}}")
        Dim local As String = Path.Combine(dossier, "programme")
        Directory.CreateDirectory(Path.Combine(local, "modeles"))
        File.WriteAllText(Path.Combine(local, "modeles", "rapport.docx"), "modèle v1")
        File.WriteAllText(Path.Combine(local, "aide.pdf"), "aide")
        Dim serveur As Process = Demarrer_serveur_de_mise_a_jour(racine)
        Try
            Dim fenetre As Frm_MAJ_Fichiers_Manquants = Mettre_a_jour(local)
            Assert.Equal("2 fichiers téléchargés avec succès", fenetre.StatusTextGauche1.Text)
            Assert.Equal(2, fenetre.DTGV_UPL.Rows.Count)
            Assert.Equal("modèle v2", File.ReadAllText(Path.Combine(local, "modeles", "rapport.docx")))
            Assert.Equal("nouveau", File.ReadAllText(Path.Combine(local, "nouveau.txt")))
            Assert.False(File.Exists(Path.Combine(local, "exclu.txt")))

            ' Everything is now as on the server: nothing more is fetched.
            fenetre = Mettre_a_jour(local)
            Assert.Equal(0, fenetre.DTGV_UPL.Rows.Count)
            Assert.StartsWith("Vérification terminée", fenetre.StatusTextGauche1.Text)
        Finally
            serveur.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Sans_serveur_de_mise_a_jour_la_connexion_impossible_est_signalee()
        Dim serveur As Process = Demarrer_serveur_de_mise_a_jour(Path.Combine(dossier, "absent"))
        serveur.Kill()
        serveur.WaitForExit()
        Dim fenetre As Frm_MAJ_Fichiers_Manquants = Mettre_a_jour(dossier)
        Assert.StartsWith("Connexion au serveur de mise à jour impossible", fenetre.LlConnectSuccess.Text)
        Assert.Equal(0, fenetre.DTGV_UPL.Rows.Count)
    End Sub

    ' Starts the licence server stand-in, which refuses every licence, and points the setting at it.
    Private Shared Function Serveur_de_licences() As Process
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        Dim serveur As Process = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(depot, "stubs", "LicenceServer", "server.py")}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Environment.SetEnvironmentVariable("TORLAVO_LICENCE_SERVEUR", "http://127.0.0.1:" & serveur.StandardOutput.ReadLine() & "/")
        Return serveur
    End Function

    ' The older activation window, as the program opens it (modal), offers a technician the cleaning of earlier
    ' activations: the licence it asks of the server is refused, and none is recorded.
    <Fact>
    Public Sub L_ancien_ecran_d_activation_s_ouvre_et_la_licence_demandee_est_refusee()
        Dim reglages As String = LIC_SETTINGS.Fichier
        LIC_SETTINGS.Fichier = Path.Combine(dossier, "Settings.txt")
        File.WriteAllText(LIC_SETTINGS.Fichier, "Config_vendeur=Technicien" & vbLf)
        Dim serveur As Process = Serveur_de_licences()
        Try
            Dim propose As Boolean = False
            Pendant(Of Frm_Activation)(Sub(fenetre)
                                           propose = fenetre.Proposer_nettoyer_activation_precedentes AndAlso fenetre.BtnNettoyerActivationsPrecedentes.Visible
                                           fenetre.BtnNettoyerActivationsPrecedentes.PerformClick()
                                           fenetre.Close()
                                       End Sub)
            Lancer_Frm_Activation(True)
            Assert.True(propose)
            Assert.Equal("/licence?serie=", serveur.StandardOutput.ReadLine())
            Assert.Equal("", C_CGlicencePersonnalise.Num_serie)
        Finally
            serveur.Kill()
            LIC_SETTINGS.Fichier = reglages
        End Try
    End Sub

    ' The licences' window, opened over the main window: a licence added goes through the activation window, whose
    ' serial number the server refuses; the licence base stays empty.
    <Fact>
    Public Sub La_gestion_des_licences_n_ajoute_pas_une_licence_refusee()
        Dim serveur As Process = Serveur_de_licences()
        Try
            Using principale As New Form
                principale.Show()
                Lancer_GestionLicences(principale)
                Dim licences As Frm_Activation_GestionLicences = Application.OpenForms.OfType(Of Frm_Activation_GestionLicences)().Single()
                Pendant(Of Frm_ActivationV3)(Sub(ecran)
                                                 ecran.TextSerie1.Text = "ABCD" : ecran.TextSerie2.Text = "EFGH" : ecran.TextSerie3.Text = "IJKL"
                                                 ecran.TextSerie4.Text = "MNOP" : ecran.TextSerie5.Text = "QRST"
                                                 ecran.btn_chercher_serie.PerformClick()
                                                 ecran.btn_continuer.PerformClick()
                                                 ecran.Close()
                                             End Sub)
                licences.Btn_Ajouter_Licence.PerformClick()
                Assert.Equal("/licence?serie=ABCD-EFGH-IJKL-MNOP-QRST", serveur.StandardOutput.ReadLine())
                Assert.Equal(0, licences.DTGV_Gestion_Licences.Rows.Count)
                Assert.False(File.Exists(Path.Combine(dossier, "Parametres", "Licences.xml")))
                licences.Close()
            End Using
        Finally
            serveur.Kill()
        End Try
    End Sub

    ' The unpaid invoices downloaded with the licence: their number is given and their list opens.
    <Fact>
    Public Sub La_liste_des_impayes_s_ouvre_sur_les_factures_telechargees()
        path_comptes = dossier & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Path.Combine(dossier, "Site Torlavo"))
        Using image As New System.Drawing.Bitmap(16, 16)
            image.Save(Path.Combine(dossier, "Site Torlavo", "pdf.gif"), System.Drawing.Imaging.ImageFormat.Gif)
        End Using
        ' The window reads "Site Torlavo\pdf.gif": Mono's IOMAP finds it, but libgdiplus, which loads it, takes the
        ' backslash as a character of the name.
        Process.Start("cp", $"""{Path.Combine(dossier, "Site Torlavo", "pdf.gif")}"" ""{dossier}/Site Torlavo\pdf.gif""").WaitForExit()
        Donnees_factures_impayees_nombre = New List(Of String) From {"2"}
        Donnees_factures_impayees_montant = New List(Of String) From {"150,00"}
        Donnees_factures_impayees = New List(Of String()) From {
            New String() {"Numero", "Date", "Impaye", "Paye", "Description", "CB", "PDF"},
            New String() {"F-001", "01/02/2026", "100,00", "0", "Licence", "", ""},
            New String() {"F-002", "01/03/2026", "50,00", "0", "Module", "", ""}}
        Try
            Assert.Equal(2, Lancer_Liste_Impayes(True, False, False))
            Using fenetre As Frm_Gestion_Impayes = Application.OpenForms.OfType(Of Frm_Gestion_Impayes)().Single()
                Assert.Equal({"F-001", "F-002"}, fenetre.DTGV_Gestion_Factures.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("DTGV_Gestion_Factures_Numero").Value)).ToArray())
                Assert.Equal("Vous avez  2 facture(s) en impayée(s) pour un montant total de 150,00 €.", fenetre.Lbl_impayes_rouge.Text)
            End Using
        Finally
            Donnees_factures_impayees = Nothing : Donnees_factures_impayees_nombre = Nothing : Donnees_factures_impayees_montant = Nothing
        End Try
    End Sub

    ' The US keyboard: the keys pressed (a capital after Maj) stand in its text, which stays there once sent.
    <Fact>
    Public Sub Le_clavier_americain_donne_ce_qui_est_tape()
        Using clavier As New Frm_Clavier_US
            clavier.Show()
            clavier.Btn_H.PerformClick() : clavier.Btn_I.PerformClick()
            clavier.Btn_Maj.PerformClick() : clavier.Btn_E.PerformClick()
            clavier.Btn_Envoyer.PerformClick()
            Assert.False(clavier.Visible)
            Assert.Equal("HIE", clavier.Txt_Clavier.Text)
        End Using
    End Sub

    ' The US keyboard's correction key takes away the characters selected, and only them.
    <Fact>
    Public Sub La_correction_du_clavier_americain_efface_la_selection()
        Using clavier As New Frm_Clavier_US
            clavier.Show()
            clavier.Txt_Clavier.Text = "ABCDEFGH"
            clavier.Txt_Clavier.Select(5, 2)
            clavier.Btn_correction.PerformClick()
            Assert.Equal("ABCDEH", clavier.Txt_Clavier.Text)
        End Using
    End Sub

    ' The DPE test cases' window lists the test cases that it shares with its host window.
    <Fact>
    Public Sub La_fenetre_des_cas_test_DPE_liste_les_cas_de_sa_fenetre_hote()
        Using fenetre As New Frm_DPE_CasTest
            fenetre.Show()
            Dim lignes As List(Of DataGridViewRow) = fenetre.DTGV_CasTest.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).ToList()
            Assert.Equal(MDI_Parent_Bases.DTGV_CasTest_Type.Count, lignes.Count)
            Assert.Equal({"test Type", "Valeur 01", "test Description", "test conso"}, lignes.Last().Cells.Cast(Of DataGridViewCell)().Take(4).Select(Function(c) CStr(c.Value)))
        End Using
    End Sub

    ' The columns of a list: a saved layout is applied to the grid, the column window drops one, and the layout it
    ' hands back, applied to the grid of the next start, shows the same columns with their widths.
    <Fact>
    Public Sub Les_colonnes_choisies_sont_enregistrees_puis_appliquees_a_la_grille()
        Dim grille As Func(Of DataGridView) = Function()
                                                  Dim g As New DataGridView
                                                  For Each titre As String In {"N°", "Date", "Lieu", "Client"}
                                                      g.Columns.Add(titre, titre)
                                                  Next
                                                  Return g
                                              End Function
        Dim liste As DataGridView = grille()
        Dim disposition As String = "0¤N°¤60¤1§1¤Date¤90¤1§3¤Client¤120¤1§"
        C_Gestion_Colonnes_DTGV.DTGV_Modifier_Affichage_Colonnes(liste, disposition, New List(Of String))
        Assert.False(liste.Columns(2).Visible)
        Assert.Equal(120, liste.Columns(3).Width)

        DTGV_Utilise.Dtg_listing = liste
        Dim toutes As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes) = liste.Columns.Cast(Of DataGridViewColumn)().ToDictionary(
            Function(c) c.Index.ToString(), Function(c) New Torlavo.Fonction_Communes.C_Info_liste_colonnes With {.index = c.Index.ToString(), .Colonne = c})
        Dim vues As Integer = 0, fait As Boolean = False
        Pendant(Of FrmGestion_Colonnes_DTGV)(Sub(fenetre)
                                                  vues = fenetre.Dtgv_Toutes.Rows.Count
                                                  fenetre.Dtgv_Actuel.ClearSelection()
                                                  fenetre.Dtgv_Actuel.Rows(1).Selected = True
                                                  fenetre.Btn_effacer.PerformClick()
                                                  fenetre.Btn_enregistrer.PerformClick()
                                                  fait = True
                                              End Sub)
        For essai As Integer = 1 To 3 ' see Parametres: a quit message left on this thread ends the first modal loop
            Ouvrir_Fenetre_Liste_Colonnes(disposition, toutes)
            If fait Then Exit For
        Next
        Assert.Equal(3, vues)
        Assert.Equal("0¤N°¤60¤1§3¤Client¤120¤1§", disposition)
        Assert.False(liste.Columns(1).Visible)

        Dim suivante As DataGridView = grille()
        C_Gestion_Colonnes_DTGV.Actualiser_Largeur_Colonne_fn_charger(suivante, disposition)
        Assert.Equal({True, False, False, True}, suivante.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Visible).ToArray())
        Assert.Equal(60, suivante.Columns(0).Width)
    End Sub

    ' The column window's restoring of the default columns: the layout it hands back on closing is the mark of
    ' the defaults, which leaves every column of the grid of the next start as it is.
    <Fact>
    Public Sub Les_colonnes_par_defaut_restaurees_sont_rendues_a_la_fermeture()
        Dim liste As New DataGridView
        For Each titre As String In {"N°", "Date", "Lieu", "Client"}
            liste.Columns.Add(titre, titre)
        Next
        Dim disposition As String = "0¤N°¤60¤1§3¤Client¤120¤1§"
        C_Gestion_Colonnes_DTGV.DTGV_Modifier_Affichage_Colonnes(liste, disposition, New List(Of String))
        DTGV_Utilise.Dtg_listing = liste
        Dim toutes As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes) = liste.Columns.Cast(Of DataGridViewColumn)().ToDictionary(
            Function(c) c.Index.ToString(), Function(c) New Torlavo.Fonction_Communes.C_Info_liste_colonnes With {.index = c.Index.ToString(), .Colonne = c})
        Dim fait As Boolean = False
        Pendant(Of FrmGestion_Colonnes_DTGV)(Sub(fenetre)
                                                  fenetre.Btn_Restaurer.PerformClick()
                                                  fenetre.Close()
                                                  fait = True
                                              End Sub)
        For essai As Integer = 1 To 3 ' see Parametres: a quit message left on this thread ends the first modal loop
            Ouvrir_Fenetre_Liste_Colonnes(disposition, toutes)
            If fait Then Exit For
        Next
        Assert.Equal("VIDE", disposition)
    End Sub

    ' The list's column settings: the arrows move the column selected among the current ones up or down the list.
    <Fact>
    Public Sub Les_fleches_deplacent_la_colonne_choisie_dans_la_liste()
        Using fenetre As New Torlavo.Fonction_MiveZo.FrameParam_Liste_Colonnes(New Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes))
            fenetre.Show()
            For Each titre As String In {"N°", "Date", "Lieu", "Client"}
                fenetre.Dtgv_Actuel.Rows.Add(titre, titre, 80)
            Next
            fenetre.Dtgv_Toutes.Rows.Add("Ville", "Ville", 80)
            fenetre.Dtgv_Toutes.Rows(0).Selected = True
            Dim titres As Func(Of String()) = Function() fenetre.Dtgv_Actuel.Rows.Cast(Of DataGridViewRow)().Select(Function(l) CStr(l.Cells(1).Value)).ToArray()
            fenetre.Dtgv_Actuel.ClearSelection()
            fenetre.Dtgv_Actuel.Rows(2).Selected = True
            fenetre.Btn_fleche_haut.PerformClick()
            Assert.Equal({"N°", "Lieu", "Date", "Client"}, titres())
            fenetre.Btn_fleche_bas.PerformClick()
            fenetre.Btn_fleche_bas.PerformClick()
            Assert.Equal({"N°", "Date", "Client", "Lieu"}, titres())
        End Using
    End Sub

    ' The cloud options: what is ticked and validated, and this computer set as the billing one, are kept once the
    ' options window closes, and shown again on the next opening.
    <Fact>
    Public Sub Les_options_du_cloud_validees_sont_gardees_a_la_fermeture()
        Mdl_Options_Cloud.Class_Params_Enc = Nothing
        Dim ouvrir As Action(Of Action(Of Frm_Options_Synchronisation_Cloud)) =
            Sub(agir)
                Dim fait As Boolean = False
                Pendant(Of Frm_Options_Synchronisation_Cloud)(Sub(fenetre)
                                                                   agir(fenetre)
                                                                   fait = True
                                                                   fenetre.MdiParent.Close()
                                                               End Sub)
                For essai As Integer = 1 To 3
                    Using options As New Frm_Param_Options
                        options.ShowDialog()
                    End Using
                    If fait Then Exit For
                Next
                Mdl_Options_Cloud.Class_Params_Enc = Nothing
            End Sub
        ouvrir(Sub(fenetre)
                   Assert.False(fenetre.Chk_Syncro_Dossiers_Stats.Checked)
                   fenetre.Chk_Syncro_Dossiers_Stats.Checked = True
                   fenetre.Btn_EtatDossier_Valider_cases.PerformClick()
                   fenetre.Btn_Definir_ce_poste.PerformClick()
               End Sub)
        ouvrir(Sub(fenetre)
                   Assert.True(fenetre.Chk_Syncro_Dossiers_Stats.Checked)
                   Assert.Equal(New Torlavo.Fonction_Communes.C_Chiffrement().Get_Cle_du_poste(), fenetre.InfoPosteFacturationMaster.Text)
               End Sub)
        Assert.True(File.Exists(Path.Combine(dossier, "Parametres", "Options_Cloud.xml")))
    End Sub

    ' A choice box given a delay of one second counts it down and cancels itself at its end.
    <Fact>
    Public Sub Une_boite_de_choix_minutee_s_annule_a_la_fin_de_son_delai()
        Dim erreurs As New List(Of Exception)
        Dim noter As ThreadExceptionEventHandler = Sub(s, e) erreurs.Add(e.Exception)
        AddHandler Application.ThreadException, noter
        Try
            Dim boite As New Input_texte_Choix_multiples_nombreux("Pièce :", "Saisie", "Salon", New String() {"Salon", "Cuisine"}, 1)
            boite.Show()
            Dim limite As Date = Date.Now.AddSeconds(5)
            Do Until boite.IsDisposed OrElse Date.Now > limite
                Application.DoEvents()
                Thread.Sleep(20)
            Loop
            Assert.Empty(erreurs)
            Assert.True(boite.IsDisposed)
            Assert.Equal(DialogResult.Cancel, boite.DialogResult)
        Finally
            RemoveHandler Application.ThreadException, noter
        End Try
    End Sub

    ' An hour chosen in the cloud options' date menu for the latest download is shown and saved as an hour.
    <Fact>
    Public Sub L_heure_choisie_pour_le_cloud_est_gardee_comme_heure()
        Mdl_Options_Cloud.Class_Params_Enc = Nothing
        Dim heure As New Date(2024, 3, 5, 21, 30, 0)
        Dim gardee As String = Nothing
        Pendant(Of Frm_Options_Synchronisation_Cloud)(Sub(fenetre)
                                                           Mdl_Options_Cloud.GV_Date_Add = heure
                                                           GetType(Frm_Options_Synchronisation_Cloud).GetMethod("MenuPriveDates_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fenetre, {fenetre.Lbl_heure_recup_max, Nothing})
                                                           fenetre.Btn_EtatDossier_Valider_cases.PerformClick()
                                                           gardee = Mdl_Options_Cloud.Class_Params_Enc.Download_heure_max
                                                           fenetre.MdiParent.Close()
                                                       End Sub)
        For essai As Integer = 1 To 3
            Using options As New Frm_Param_Options
                options.ShowDialog()
            End Using
            If gardee IsNot Nothing Then Exit For
        Next
        Mdl_Options_Cloud.Class_Params_Enc = Nothing
        Assert.Equal(heure.ToShortTimeString(), gardee)
    End Sub

End Class
