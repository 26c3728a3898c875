Imports Torlavo
Namespace Global.TalleFen
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_TORLAVO_WebDAV
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub

    Friend WithEvents Timer_1_seconde_Download As Timer
    Friend WithEvents NotifyIcon_TORLAVOCloud As NotifyIcon
    Friend WithEvents ContextMenu1 As ContextMenuStrip
    Friend WithEvents ContextMenuOuvrir As ToolStripMenuItem
    Friend WithEvents ContextMenuQuitter As ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabelSynchronisation_En_cours As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Public WithEvents DTGV_Dossiers As DataGridView
    Friend WithEvents DTGV_Dossiers_fichierWebDAV As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Dossiers_Date As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Dossiers_TitreFichier As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Dossiers_Taille As DataGridViewTextBoxColumn
    Friend WithEvents Btn_Terminer_edition_tous_fichiers As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
