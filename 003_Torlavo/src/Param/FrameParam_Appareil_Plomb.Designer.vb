Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrameParam_Appareil_Plomb
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    End Sub
    Friend WithEvents Btn_Valider_et_fermer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_BD_Appareil_TitulaireAutorisationASN As TextBox
    Friend WithEvents Txt_BD_Appareil_DateFinValidite As TextBox
    Friend WithEvents Txt_BD_Appareil_DateAutorisationASN As TextBox
    Friend WithEvents Txt_BD_Appareil_Precision As TextBox
    Friend WithEvents Txt_BD_Appareil_ActiviteAchat As TextBox
    Friend WithEvents Txt_BD_Appareil_DateAchatSource As TextBox
    Friend WithEvents Txt_BD_Appareil_TypeSource As TextBox
    Friend WithEvents Txt_BD_Appareil_Modele As TextBox
    Friend WithEvents Txt_BD_Appareil_Fabricant As TextBox
    Friend WithEvents VLabel59 As Label
    Friend WithEvents VLabel56 As Label
    Friend WithEvents VLabel51 As Label
    Friend WithEvents VLabel58 As Label
    Friend WithEvents VLabel55 As Label
    Friend WithEvents VLabel52 As Label
    Friend WithEvents VLabel57 As Label
    Friend WithEvents VLabel54 As Label
    Friend WithEvents VLabel53 As Label
    Friend WithEvents Txt_BD_Appareil_Etalon As TextBox
    Friend WithEvents Txt_BD_Appareil_NumAutorisationASN As TextBox
    Friend WithEvents Txt_BD_Appareil_NumSerie As TextBox
    Friend WithEvents Txt_BD_Appareil_Nom As TextBox
    Friend WithEvents VLabel60 As Label
    Friend WithEvents VLabel50 As Label
    Friend WithEvents VLabel49 As Label
    Friend WithEvents VLabel48 As Label
    Friend WithEvents Btn_copier_pour_dupliquer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_BD_Certif_Supp_AttestationPDF_Pnl3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_BD_Certif_Edit_CertifPDF_Pnl3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_BD_Certif_Plus_AttestationPDF_Pnl3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_AttestationPDF As TextBox
    Friend WithEvents VLabel30 As Label
End Class
End Namespace
