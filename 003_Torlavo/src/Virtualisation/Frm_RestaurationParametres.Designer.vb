Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_RestaurationParametres
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents Btn_Importer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BtnActuPDFFinal As VIBlend.WinForms.Controls.vButton
    Friend WithEvents DTGV_Fichiers As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents Txt_filtre_num_dossiers As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents DTGV_Name As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Date As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Taille As DataGridViewTextBoxColumn
End Class
End Namespace
