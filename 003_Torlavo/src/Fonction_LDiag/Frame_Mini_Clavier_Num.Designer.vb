Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class Frame_Mini_Clavier_Num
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    End Sub

    Friend WithEvents VTabControl1 As VIBlend.WinForms.Controls.vTabControl
    Friend WithEvents VTabPage1 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents VTabPage2 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents ButtonSupp As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonEff As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button9 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button6 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button8 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonOk As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button5 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonSeparateur As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button7 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button4 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button0 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Friend WithEvents Text1 As VIBlend.WinForms.Controls.vTextBox

End Class
End Namespace
