Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameParam_LaboAmiante
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub
    Friend WithEvents Txt_BD_Labo_Amiante_CpVille As System.Windows.Forms.TextBox
    Friend WithEvents Txt_BD_Labo_Amiante_Adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_BD_Labo_Amiante_CofraqSiret As System.Windows.Forms.TextBox
    Friend WithEvents Txt_BD_Labo_Amiante_Nom As System.Windows.Forms.TextBox
    Friend WithEvents VLabel41 As Label
    Friend WithEvents VLabel40 As Label
    Friend WithEvents VLabel39 As Label
    Friend WithEvents VLabel38 As Label
    Friend WithEvents Btn_Valider_et_fermer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
