Namespace MelviTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Amiante_Synchro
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PnlMsg_Wait = New System.Windows.Forms.Panel()
        Me.Timer_1_seconde_SynchroResultatsAmiante = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon_TORLAVOAmiante = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuOuvrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuQuitter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MettreEnPauseLaSynchronisationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.GfgfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Actualisation_AutomatiqueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbSearchDossier = New System.Windows.Forms.TextBox()
        Me.ChkNumDossier = New System.Windows.Forms.CheckBox()
        Me.ChkNumCommande = New System.Windows.Forms.CheckBox()
        Me.tbSearchCommandes = New System.Windows.Forms.TextBox()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ActualisationManuelleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AfficherDesRésultatsDesDossiersNonPrésentSurCetOrdinateurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer_NotifyIcon = New System.Windows.Forms.Timer(Me.components)
        Me.lvGestion = New System.Windows.Forms.DataGridView()
        Me.ContextMenu1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.lvGestion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlMsg_Wait
        '
        Me.PnlMsg_Wait.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlMsg_Wait.Location = New System.Drawing.Point(0, 0)
        Me.PnlMsg_Wait.Name = "PnlMsg_Wait"
        Me.PnlMsg_Wait.Size = New System.Drawing.Size(200, 100)
        Me.PnlMsg_Wait.TabIndex = 0
        '
        'Timer_1_seconde_SynchroResultatsAmiante
        '
        '
        'NotifyIcon_TORLAVOAmiante
        '
        Me.NotifyIcon_TORLAVOAmiante.ContextMenuStrip = Me.ContextMenu1
        '
        'ContextMenu1
        '
        Me.ContextMenu1.BackColor = System.Drawing.Color.White
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuOuvrir, Me.ContextMenuQuitter, Me.MettreEnPauseLaSynchronisationToolStripMenuItem})
        Me.ContextMenu1.Name = "ContextMenu1"
        Me.ContextMenu1.Size = New System.Drawing.Size(347, 70)
        '
        'ContextMenuOuvrir
        '
        Me.ContextMenuOuvrir.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ContextMenuOuvrir.Image = Global.My.Resources.Resources.Logo_Lic_Ico_96_Nouv
        Me.ContextMenuOuvrir.Name = "ContextMenuOuvrir"
        Me.ContextMenuOuvrir.Size = New System.Drawing.Size(346, 22)
        Me.ContextMenuOuvrir.Text = "Lancer une synchronisation manuellement"
        '
        'ContextMenuQuitter
        '
        Me.ContextMenuQuitter.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ContextMenuQuitter.Image = Global.My.Resources.Resources.exit1
        Me.ContextMenuQuitter.Name = "ContextMenuQuitter"
        Me.ContextMenuQuitter.Size = New System.Drawing.Size(346, 22)
        Me.ContextMenuQuitter.Text = "Quitter"
        '
        'MettreEnPauseLaSynchronisationToolStripMenuItem
        '
        Me.MettreEnPauseLaSynchronisationToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MettreEnPauseLaSynchronisationToolStripMenuItem.Image = Global.My.Resources.Resources.Logo_in_Cloud
        Me.MettreEnPauseLaSynchronisationToolStripMenuItem.Name = "MettreEnPauseLaSynchronisationToolStripMenuItem"
        Me.MettreEnPauseLaSynchronisationToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.MettreEnPauseLaSynchronisationToolStripMenuItem.Text = "Mettre en/hors-pause la synchronisation automatique"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GfgfToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1036, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'GfgfToolStripMenuItem
        '
        Me.GfgfToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Actualisation_AutomatiqueToolStripMenuItem, Me.ActualisationManuelleToolStripMenuItem})
        Me.GfgfToolStripMenuItem.Name = "GfgfToolStripMenuItem"
        Me.GfgfToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.GfgfToolStripMenuItem.Text = "Synchro web"
        '
        'Actualisation_AutomatiqueToolStripMenuItem
        '
        Me.Actualisation_AutomatiqueToolStripMenuItem.Name = "Actualisation_AutomatiqueToolStripMenuItem"
        Me.Actualisation_AutomatiqueToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.Actualisation_AutomatiqueToolStripMenuItem.Text = "Actualisation_Automatique"
        Me.Actualisation_AutomatiqueToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'tbSearchDossier
        '
        Me.tbSearchDossier.Enabled = False
        Me.tbSearchDossier.Location = New System.Drawing.Point(17, 35)
        Me.tbSearchDossier.Name = "tbSearchDossier"
        Me.tbSearchDossier.Size = New System.Drawing.Size(112, 20)
        Me.tbSearchDossier.TabIndex = 3
        '
        'ChkNumDossier
        '
        Me.ChkNumDossier.AutoSize = True
        Me.ChkNumDossier.Enabled = False
        Me.ChkNumDossier.Location = New System.Drawing.Point(17, 14)
        Me.ChkNumDossier.Name = "ChkNumDossier"
        Me.ChkNumDossier.Size = New System.Drawing.Size(110, 17)
        Me.ChkNumDossier.TabIndex = 4
        Me.ChkNumDossier.Text = "Num de dossier"
        Me.ChkNumDossier.UseVisualStyleBackColor = True
        '
        'ChkNumCommande
        '
        Me.ChkNumCommande.AutoSize = True
        Me.ChkNumCommande.Enabled = False
        Me.ChkNumCommande.Location = New System.Drawing.Point(151, 14)
        Me.ChkNumCommande.Name = "ChkNumCommande"
        Me.ChkNumCommande.Size = New System.Drawing.Size(127, 17)
        Me.ChkNumCommande.TabIndex = 6
        Me.ChkNumCommande.Text = "Num de commande"
        Me.ChkNumCommande.UseVisualStyleBackColor = True
        '
        'tbSearchCommandes
        '
        Me.tbSearchCommandes.Enabled = False
        Me.tbSearchCommandes.Location = New System.Drawing.Point(151, 35)
        Me.tbSearchCommandes.Name = "tbSearchCommandes"
        Me.tbSearchCommandes.Size = New System.Drawing.Size(122, 20)
        Me.tbSearchCommandes.TabIndex = 5
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        '
        'ActualisationManuelleToolStripMenuItem
        '
        Me.ActualisationManuelleToolStripMenuItem.Name = "ActualisationManuelleToolStripMenuItem"
        Me.ActualisationManuelleToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ActualisationManuelleToolStripMenuItem.Text = "Actualisation_Manuelle"
        Me.ActualisationManuelleToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'AfficherDesRésultatsDesDossiersNonPrésentSurCetOrdinateurToolStripMenuItem
        '
        Me.AfficherDesRésultatsDesDossiersNonPrésentSurCetOrdinateurToolStripMenuItem.Name = "AfficherDesRésultatsDesDossiersNonPrésentSurCetOrdinateurToolStripMenuItem"
        Me.AfficherDesRésultatsDesDossiersNonPrésentSurCetOrdinateurToolStripMenuItem.Size = New System.Drawing.Size(363, 22)
        Me.AfficherDesRésultatsDesDossiersNonPrésentSurCetOrdinateurToolStripMenuItem.Text = "Afficher des résultats des dossiers non présent sur cet ordinateur"
        '
        'Timer_NotifyIcon
        '
        '
        'lvGestion
        '
        Me.lvGestion.AllowUserToAddRows = False
        Me.lvGestion.AllowUserToDeleteRows = False
        Me.lvGestion.AllowUserToOrderColumns = True
        Me.lvGestion.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.lvGestion.DefaultCellStyle = DataGridViewCellStyle1
        Me.lvGestion.Location = New System.Drawing.Point(12, 61)
        Me.lvGestion.Name = "lvGestion"
        Me.lvGestion.ReadOnly = True
        Me.lvGestion.RowTemplate.Height = 30
        Me.lvGestion.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.lvGestion.ShowCellErrors = False
        Me.lvGestion.Size = New System.Drawing.Size(1012, 508)
        Me.lvGestion.TabIndex = 7
        '
        'Frm_Amiante_Synchro
        '
        Me.ClientSize = New System.Drawing.Size(1036, 576)
        Me.Controls.Add(Me.lvGestion)
        Me.Controls.Add(Me.tbSearchDossier)
        Me.Controls.Add(Me.tbSearchCommandes)
        Me.Controls.Add(Me.ChkNumDossier)
        Me.Controls.Add(Me.ChkNumCommande)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "Frm_Amiante_Synchro"
        Me.ContextMenu1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.lvGestion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents PnlMsg_Wait As System.Windows.Forms.Panel
    Friend WithEvents Timer_1_seconde_SynchroResultatsAmiante As Timer
    Friend WithEvents NotifyIcon_TORLAVOAmiante As NotifyIcon
    Friend WithEvents ContextMenu1 As ContextMenuStrip
    Friend WithEvents ContextMenuOuvrir As ToolStripMenuItem
    Friend WithEvents ContextMenuQuitter As ToolStripMenuItem
    Friend WithEvents MettreEnPauseLaSynchronisationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents GfgfToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Actualisation_AutomatiqueToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tbSearchDossier As TextBox
    Friend WithEvents ChkNumDossier As CheckBox
    Friend WithEvents ChkNumCommande As CheckBox
    Friend WithEvents tbSearchCommandes As TextBox
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ActualisationManuelleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AfficherDesRésultatsDesDossiersNonPrésentSurCetOrdinateurToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Timer_NotifyIcon As Timer
    Public WithEvents lvGestion As DataGridView
End Class
End Namespace
