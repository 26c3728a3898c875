Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Input_Bases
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

    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Annuler As VIBlend.WinForms.Controls.vButton
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DTGV_Bdd As DataGridView
    Friend WithEvents Btn_Sauvegarder As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label2 As Label
    Friend WithEvents Resume_commentaire As DataGridViewTextBoxColumn
    Friend WithEvents Modifier As DataGridViewButtonColumn
    Friend WithEvents Supprimer As DataGridViewButtonColumn
    Friend WithEvents Btn_Effacer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents chk_cumul_virgule As RadioButton
    Friend WithEvents chk_cumul_retour_ligne As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents chk_cumul_NON As RadioButton
End Class
End Namespace
