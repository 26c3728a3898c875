Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Type_Importation_Parametres
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Lbl_Texte_source_importation = New System.Windows.Forms.Label
        Me.chkMenusdroulants = New System.Windows.Forms.CheckBox
        Me.chk_modele_rapports = New System.Windows.Forms.CheckBox
        Me.chkParalogiciel = New System.Windows.Forms.CheckBox
        Me.chl_para_reseau = New System.Windows.Forms.CheckBox
        Me.chk_info_utilisateur = New System.Windows.Forms.CheckBox
        Me.chk_Identifiant_LICIELWEB = New System.Windows.Forms.CheckBox
        Me.Chk_Prefix_numerotation = New System.Windows.Forms.CheckBox
        Me.chkMenuSociete = New System.Windows.Forms.CheckBox
        Me.chkMenusLogo = New System.Windows.Forms.CheckBox
        Me.chkMenusOperateurs = New System.Windows.Forms.CheckBox
        Me.chkMenusProduits = New System.Windows.Forms.CheckBox
        Me.chkMenusContacts = New System.Windows.Forms.CheckBox
        Me.chkMenusSMS = New System.Windows.Forms.CheckBox
        Me.Btn_lancer_importation = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Lbl_Texte_source_importation.Location = New System.Drawing.Point(12, 9)
        Me.Lbl_Texte_source_importation.Size = New System.Drawing.Size(420, 40)
        Me.Lbl_Texte_source_importation.Name = "Lbl_Texte_source_importation"
        Me.Controls.Add(Me.Lbl_Texte_source_importation)
        Me.chkMenusdroulants.Location = New System.Drawing.Point(12, 55)
        Me.chkMenusdroulants.Size = New System.Drawing.Size(200, 22)
        Me.chkMenusdroulants.Name = "chkMenusdroulants"
        Me.chkMenusdroulants.Text = "Menus déroulants"
        Me.Controls.Add(Me.chkMenusdroulants)
        Me.chk_modele_rapports.Location = New System.Drawing.Point(222, 55)
        Me.chk_modele_rapports.Size = New System.Drawing.Size(200, 22)
        Me.chk_modele_rapports.Name = "chk_modele_rapports"
        Me.chk_modele_rapports.Text = "Modèles de rapport"
        Me.Controls.Add(Me.chk_modele_rapports)
        Me.chkParalogiciel.Location = New System.Drawing.Point(12, 81)
        Me.chkParalogiciel.Size = New System.Drawing.Size(200, 22)
        Me.chkParalogiciel.Name = "chkParalogiciel"
        Me.chkParalogiciel.Text = "Paramètres du logiciel"
        Me.Controls.Add(Me.chkParalogiciel)
        Me.chl_para_reseau.Location = New System.Drawing.Point(222, 81)
        Me.chl_para_reseau.Size = New System.Drawing.Size(200, 22)
        Me.chl_para_reseau.Name = "chl_para_reseau"
        Me.chl_para_reseau.Text = "Paramètres réseau"
        Me.Controls.Add(Me.chl_para_reseau)
        Me.chk_info_utilisateur.Location = New System.Drawing.Point(12, 107)
        Me.chk_info_utilisateur.Size = New System.Drawing.Size(200, 22)
        Me.chk_info_utilisateur.Name = "chk_info_utilisateur"
        Me.chk_info_utilisateur.Text = "Utilisateur du poste"
        Me.Controls.Add(Me.chk_info_utilisateur)
        Me.chk_Identifiant_LICIELWEB.Location = New System.Drawing.Point(222, 107)
        Me.chk_Identifiant_LICIELWEB.Size = New System.Drawing.Size(200, 22)
        Me.chk_Identifiant_LICIELWEB.Name = "chk_Identifiant_LICIELWEB"
        Me.chk_Identifiant_LICIELWEB.Text = "Identifiant web"
        Me.Controls.Add(Me.chk_Identifiant_LICIELWEB)
        Me.Chk_Prefix_numerotation.Location = New System.Drawing.Point(12, 133)
        Me.Chk_Prefix_numerotation.Size = New System.Drawing.Size(200, 22)
        Me.Chk_Prefix_numerotation.Name = "Chk_Prefix_numerotation"
        Me.Chk_Prefix_numerotation.Text = "Préfixes de numérotation"
        Me.Controls.Add(Me.Chk_Prefix_numerotation)
        Me.chkMenuSociete.Location = New System.Drawing.Point(222, 133)
        Me.chkMenuSociete.Size = New System.Drawing.Size(200, 22)
        Me.chkMenuSociete.Name = "chkMenuSociete"
        Me.chkMenuSociete.Text = "Menus société"
        Me.Controls.Add(Me.chkMenuSociete)
        Me.chkMenusLogo.Location = New System.Drawing.Point(12, 159)
        Me.chkMenusLogo.Size = New System.Drawing.Size(200, 22)
        Me.chkMenusLogo.Name = "chkMenusLogo"
        Me.chkMenusLogo.Text = "Logo"
        Me.Controls.Add(Me.chkMenusLogo)
        Me.chkMenusOperateurs.Location = New System.Drawing.Point(222, 159)
        Me.chkMenusOperateurs.Size = New System.Drawing.Size(200, 22)
        Me.chkMenusOperateurs.Name = "chkMenusOperateurs"
        Me.chkMenusOperateurs.Text = "Opérateurs"
        Me.Controls.Add(Me.chkMenusOperateurs)
        Me.chkMenusProduits.Location = New System.Drawing.Point(12, 185)
        Me.chkMenusProduits.Size = New System.Drawing.Size(200, 22)
        Me.chkMenusProduits.Name = "chkMenusProduits"
        Me.chkMenusProduits.Text = "Produits"
        Me.Controls.Add(Me.chkMenusProduits)
        Me.chkMenusContacts.Location = New System.Drawing.Point(222, 185)
        Me.chkMenusContacts.Size = New System.Drawing.Size(200, 22)
        Me.chkMenusContacts.Name = "chkMenusContacts"
        Me.chkMenusContacts.Text = "Contacts"
        Me.Controls.Add(Me.chkMenusContacts)
        Me.chkMenusSMS.Location = New System.Drawing.Point(12, 211)
        Me.chkMenusSMS.Size = New System.Drawing.Size(200, 22)
        Me.chkMenusSMS.Name = "chkMenusSMS"
        Me.chkMenusSMS.Text = "SMS"
        Me.Controls.Add(Me.chkMenusSMS)
        Me.Btn_lancer_importation.Location = New System.Drawing.Point(222, 245)
        Me.Btn_lancer_importation.Size = New System.Drawing.Size(200, 28)
        Me.Btn_lancer_importation.Name = "Btn_lancer_importation"
        Me.Btn_lancer_importation.Text = "Importer"
        Me.Controls.Add(Me.Btn_lancer_importation)
        Me.ClientSize = New System.Drawing.Size(444, 285)
        Me.Name = "Frm_Type_Importation_Parametres"
        Me.Text = "Importation des paramètres"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Lbl_Texte_source_importation As Label
    Friend WithEvents chkMenusdroulants As CheckBox
    Friend WithEvents chk_modele_rapports As CheckBox
    Friend WithEvents chkParalogiciel As CheckBox
    Friend WithEvents chl_para_reseau As CheckBox
    Friend WithEvents chk_info_utilisateur As CheckBox
    Friend WithEvents chk_Identifiant_LICIELWEB As CheckBox
    Friend WithEvents Btn_lancer_importation As Button
    Friend WithEvents Chk_Prefix_numerotation As CheckBox
    Friend WithEvents chkMenuSociete As CheckBox
    Friend WithEvents chkMenusLogo As CheckBox
    Friend WithEvents chkMenusOperateurs As CheckBox
    Friend WithEvents chkMenusProduits As CheckBox
    Friend WithEvents chkMenusContacts As CheckBox
    Friend WithEvents chkMenusSMS As CheckBox
End Class
End Namespace
