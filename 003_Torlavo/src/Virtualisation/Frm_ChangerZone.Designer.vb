Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ChangerZone
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents DTGV_Zone_Echange As DataGridView
    Friend WithEvents btnSaveChoix As VIBlend.WinForms.Controls.vButton
    Friend WithEvents DTGV_Zone_Echange_Labelgroup As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Zone_Echange_Ref_Zone_echange As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Zone_Echange_Mdp As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Zone_Echange_Active As DataGridViewButtonColumn
End Class
End Namespace
