Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrameNumerotation
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

    End Sub

    Friend WithEvents Btn_Valeurs_Par_Defaut As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Enregistrement_Params As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Annuler As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_Prefix_Num_Croquis As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_Croquis As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_Croquis As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_Prelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_Prelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_Prelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_Photos As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_Photos As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_Photos As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_MPSCA As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_MPSCA As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_MPSCA As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Prefixes As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_Cours As System.Windows.Forms.Label
    Friend WithEvents Lbl_Suffixex As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_Points_Croquis As System.Windows.Forms.Label
    Friend WithEvents VLabel1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_Photos As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_MPSCA As System.Windows.Forms.Label
    Friend WithEvents Btn_Enregistrement_ParamsDefaut As VIBlend.WinForms.Controls.vButton
    Public WithEvents Chk_Missions_Plan_7 As System.Windows.Forms.CheckBox
    Public WithEvents Chk_Missions_Plan_6 As System.Windows.Forms.CheckBox
    Friend WithEvents VLabel2 As System.Windows.Forms.Label
    Public WithEvents Chk_photo_coder_sur_4chiffres As System.Windows.Forms.CheckBox
    Friend WithEvents VLabel3 As System.Windows.Forms.Label
    Friend WithEvents Txt_Sufix_Num_LaboPrelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_LaboPrelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_LaboPrelevements As System.Windows.Forms.TextBox
    Public WithEvents Chk_NP_Ouvrir_L_outil_de_prise_de_photo As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_Num_ZPSO As Label
    Friend WithEvents Txt_Sufix_Num_ZPSO As TextBox
    Friend WithEvents Txt_En_Cours_Num_ZPSO As TextBox
    Friend WithEvents Txt_Prefix_Num_ZPSO As TextBox
End Class
End Namespace
