Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Detail_contact
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    End Sub
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Btn_EnvoieMail1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents MAJ_rensanor As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_quitter As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_enregistrer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label16 As Label
    Public WithEvents Txt_Particule As TextBox
    Public WithEvents Txt_Id_rensanor As TextBox
    Public WithEvents Txt_Societe As TextBox
    Public WithEvents Txt_Contact As TextBox
    Public WithEvents Txt_Adresse As TextBox
    Public WithEvents Txt_Mail As TextBox
    Public WithEvents Txt_Fax As TextBox
    Public WithEvents Txt_Num_compta As TextBox
    Public WithEvents Txt_CP As TextBox
    Public WithEvents Cmb_ville As ComboBox
    Public WithEvents Txt_Tel As TextBox
    Public WithEvents Txt_Tel_prive As TextBox
    Public WithEvents Txt_Adresse2 As TextBox
    Public WithEvents Txt_CP2 As TextBox
    Public WithEvents Cmb_ville2 As ComboBox
    Public WithEvents Txt_BackOffice As TextBox
    Public WithEvents Txt_Cond_facturation As TextBox
    Public WithEvents Txt_ref_externe As TextBox
    Friend WithEvents Label17 As Label
    Public WithEvents Txt_Pays As ComboBox
    Friend WithEvents Label18 As Label
    Public WithEvents Txt_TypeSociete As TextBox
End Class
End Namespace
