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
        Me.components = New System.ComponentModel.Container
        Me.Timer_1_seconde_Download = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon_TORLAVOCloud = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuOuvrir = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuQuitter = New System.Windows.Forms.ToolStripMenuItem
        Dim StatusStrip1 As New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelSynchronisation_En_cours = New System.Windows.Forms.ToolStripStatusLabel
        Me.DTGV_Dossiers = New System.Windows.Forms.DataGridView
        Me.DTGV_Dossiers_fichierWebDAV = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DTGV_Dossiers_Date = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DTGV_Dossiers_TitreFichier = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DTGV_Dossiers_Taille = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Btn_Terminer_edition_tous_fichiers = New VIBlend.WinForms.Controls.vButton
        Me.SuspendLayout()
        '
        'Timer_1_seconde_Download
        '
        Me.Timer_1_seconde_Download.Interval = 1000
        Me.Timer_1_seconde_Download.Enabled = True
        '
        'ContextMenu1
        '
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuOuvrir, Me.ContextMenuQuitter})
        Me.ContextMenuOuvrir.Text = "Ouvrir"
        Me.ContextMenuQuitter.Text = "Quitter"
        '
        'NotifyIcon_TORLAVOCloud
        '
        Me.NotifyIcon_TORLAVOCloud.ContextMenuStrip = Me.ContextMenu1
        Me.NotifyIcon_TORLAVOCloud.Icon = Global.Torlavo.My.Resources.torlavo_NetWork
        Me.NotifyIcon_TORLAVOCloud.Text = "TORLAVO WebDAV"
        Me.NotifyIcon_TORLAVOCloud.Visible = True
        '
        'StatusStrip1
        '
        StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabelSynchronisation_En_cours})
        Me.ToolStripStatusLabel1.Text = "Etat :"
        Me.ToolStripStatusLabelSynchronisation_En_cours.Tag = "Fichiers en édition"
        '
        'DTGV_Dossiers
        '
        Me.DTGV_Dossiers.AllowUserToAddRows = False
        Me.DTGV_Dossiers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DTGV_Dossiers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Dossiers_fichierWebDAV, Me.DTGV_Dossiers_Date, Me.DTGV_Dossiers_TitreFichier, Me.DTGV_Dossiers_Taille})
        Me.DTGV_Dossiers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DTGV_Dossiers.Name = "DTGV_Dossiers"
        Me.DTGV_Dossiers.ReadOnly = True
        Me.DTGV_Dossiers_fichierWebDAV.HeaderText = "Fichier WebDAV"
        Me.DTGV_Dossiers_fichierWebDAV.Name = "DTGV_Dossiers_fichierWebDAV"
        Me.DTGV_Dossiers_Date.HeaderText = "Date"
        Me.DTGV_Dossiers_Date.Name = "DTGV_Dossiers_Date"
        Me.DTGV_Dossiers_TitreFichier.HeaderText = "Titre du fichier"
        Me.DTGV_Dossiers_TitreFichier.Name = "DTGV_Dossiers_TitreFichier"
        Me.DTGV_Dossiers_Taille.HeaderText = "Taille"
        Me.DTGV_Dossiers_Taille.Name = "DTGV_Dossiers_Taille"
        '
        'Btn_Terminer_edition_tous_fichiers
        '
        Me.Btn_Terminer_edition_tous_fichiers.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Btn_Terminer_edition_tous_fichiers.Name = "Btn_Terminer_edition_tous_fichiers"
        Me.Btn_Terminer_edition_tous_fichiers.Size = New System.Drawing.Size(600, 30)
        Me.Btn_Terminer_edition_tous_fichiers.Text = "Terminer l'édition"
        '
        'Frm_TORLAVO_WebDAV
        '
        Me.ClientSize = New System.Drawing.Size(600, 300)
        Me.Controls.Add(Me.DTGV_Dossiers)
        Me.Controls.Add(Me.Btn_Terminer_edition_tous_fichiers)
        Me.Controls.Add(StatusStrip1)
        Me.Icon = Global.Torlavo.My.Resources.torlavo_NetWork
        Me.Name = "Frm_TORLAVO_WebDAV"
        Me.Text = "TORLAVO WebDAV"
        Me.ResumeLayout(False)
        Me.PerformLayout()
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
