Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Type_Importation_Parametres
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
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
