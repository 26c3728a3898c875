' Lets the user choose which kinds of settings to take from a settings file before importing it.
' On load, Lancer_Analyse_importation copies the flags of Type_importation into the check boxes,
' creating that object if none was given, and shows the file path. The import button writes the
' boxes back into that same object and hands it, with Chemin_fichier_parametre, to
' Importer_parametres_tr_silence. Success closes the dialog with OK, and failure keeps it open
' with a message. Chemin_fichier_parametre must be set before the form is shown.
Namespace Param
Friend Class Frm_Type_Importation_Parametres
    ''' <summary>
    ''' Read at load and written by the import button, so an instance passed in by a caller is
    ''' changed in place by the user's choices.
    ''' </summary>
    Public Type_importation As C_Parametres_Importation
    Public Chemin_fichier_parametre As String
    Public Rep_extraction_parametres As String
    Public type_import_parametres_txt As String
    Public Automatique As Boolean


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Programme)
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Sub Traduction(ByVal _Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    Private Sub Frm_Activation_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load always runs before the button can be clicked, so Type_importation is set by the
        ' time the click handler uses it.
        Call Lancer_Analyse_importation()
    End Sub

    ''' <summary>Shows the file to import and the kinds of settings asked for (all of them by default).</summary>
    Public Sub Lancer_Analyse_importation()
        If Type_importation Is Nothing Then Type_importation = New C_Parametres_Importation
        Lbl_Texte_source_importation.Text = Chemin_fichier_parametre
        With Type_importation
            chkMenusdroulants.Checked = .menu_deroulants
            chk_modele_rapports.Checked = .modeles_de_rapport
            chkParalogiciel.Checked = .parametres_logiciel
            chl_para_reseau.Checked = .parametres_reseau
            chk_info_utilisateur.Checked = .utilisateur_PC
            chk_Identifiant_LICIELWEB.Checked = .Identifiant_LICIELWEB
            Chk_Prefix_numerotation.Checked = .prefixe_numerotation
            chkMenuSociete.Checked = .menu_societe
            chkMenusLogo.Checked = .logo
            chkMenusOperateurs.Checked = .operateurs
            chkMenusProduits.Checked = .produits
            chkMenusContacts.Checked = .contact
        End With
    End Sub

    Private Sub Btn_lancer_importation_Click(sender As Object, e As EventArgs) Handles Btn_lancer_importation.Click
        With Type_importation
            .menu_deroulants = chkMenusdroulants.Checked
            .modeles_de_rapport = chk_modele_rapports.Checked
            .parametres_logiciel = chkParalogiciel.Checked
            .parametres_reseau = chl_para_reseau.Checked
            .utilisateur_PC = chk_info_utilisateur.Checked
            .Identifiant_LICIELWEB = chk_Identifiant_LICIELWEB.Checked
            .prefixe_numerotation = Chk_Prefix_numerotation.Checked
            .menu_societe = chkMenuSociete.Checked
            .logo = chkMenusLogo.Checked
            .operateurs = chkMenusOperateurs.Checked
            .produits = chkMenusProduits.Checked
            .contact = chkMenusContacts.Checked
        End With
        ' The boxes are copied back first; otherwise the import would use the flags as they were
        ' at load, ignoring what the user changed.
        Call Btn_lancer_importation_tr()
    End Sub

    ''' <summary>Imports the kinds checked; a file that cannot be decompressed is refused and the window stays open.</summary>
    Private Sub Btn_lancer_importation_tr()
        If Importer_parametres_tr_silence(Chemin_fichier_parametre, Type_importation) Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            ' The message replaces the file path in the label, and DialogResult is left unset, so
            ' the dialog does not return OK.
            Lbl_Texte_source_importation.Text = Traduction_Importation_echouee_decompression()
        End If
    End Sub

End Class
End Namespace
