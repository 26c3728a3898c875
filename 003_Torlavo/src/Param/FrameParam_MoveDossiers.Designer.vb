Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameParam_MoveDossiers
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
        components = New ComponentModel.Container()
        lbl1 = New Label()
        dgv1 = New DataGridView()
        MenuStrip1 = New MenuStrip()
        tsmiFichier = New ToolStripMenuItem()
        tsmiDossier = New ToolStripMenuItem()
        tsmiOutils = New ToolStripMenuItem()
        tsmiRefresh = New ToolStripMenuItem()
        tsmiSelectAll = New ToolStripMenuItem()
        tsmiArchiver = New ToolStripMenuItem()
        tsmiCloturer = New ToolStripMenuItem()
        tsmiScopeLocal = New ToolStripMenuItem()
        tsmiScopeNew = New ToolStripMenuItem()
        tsmiQuitter = New ToolStripMenuItem()
        CType(dgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        MenuStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' lbl1
        ' 
        lbl1.AutoSize = True
        lbl1.Location = New Point(12, 37)
        lbl1.Name = "lbl1"
        lbl1.Size = New Size(142, 15)
        lbl1.TabIndex = 0
        lbl1.Text = "Dossiers (gauche --> droite)"
        ' 
        ' dgv1
        ' 
        dgv1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgv1.Location = New Point(12, 55)
        dgv1.Name = "dgv1"
        dgv1.Size = New Size(365, 150)
        dgv1.TabIndex = 1
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Items.AddRange(New ToolStripItem() {tsmiFichier, tsmiDossier, tsmiOutils, tsmiScopeLocal, tsmiScopeNew, tsmiQuitter})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Size = New Size(389, 24)
        MenuStrip1.TabIndex = 2
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' tsmiFichier
        ' 
        tsmiFichier.Name = "tsmiFichier"
        tsmiFichier.Size = New Size(55, 20)
        tsmiFichier.Text = "Fichier"
        ' 
        ' tsmiDossier
        ' 
        tsmiDossier.Name = "tsmiDossier"
        tsmiDossier.Size = New Size(54, 20)
        tsmiDossier.Text = "Dossier"
        ' 
        ' tsmiOutils
        ' 
        tsmiOutils.DropDownItems.AddRange(New ToolStripItem() {tsmiRefresh, tsmiSelectAll, tsmiArchiver, tsmiCloturer})
        tsmiOutils.Name = "tsmiOutils"
        tsmiOutils.Size = New Size(44, 20)
        tsmiOutils.Text = "Outils"
        ' 
        ' tsmiRefresh
        ' 
        tsmiRefresh.Name = "tsmiRefresh"
        tsmiRefresh.Size = New Size(152, 22)
        tsmiRefresh.Text = "Reload"
        ' 
        ' tsmiSelectAll
        ' 
        tsmiSelectAll.Name = "tsmiSelectAll"
        tsmiSelectAll.Size = New Size(152, 22)
        tsmiSelectAll.Text = "Select all"
        ' 
        ' tsmiArchiver
        ' 
        tsmiArchiver.Name = "tsmiArchiver"
        tsmiArchiver.Size = New Size(152, 22)
        tsmiArchiver.Text = "Archiver"
        ' 
        ' tsmiCloturer
        ' 
        tsmiCloturer.Name = "tsmiCloturer"
        tsmiCloturer.Size = New Size(152, 22)
        tsmiCloturer.Text = "Cloturer"
        ' 
        ' tsmiScopeLocal
        ' 
        tsmiScopeLocal.Name = "tsmiScopeLocal"
        tsmiScopeLocal.Size = New Size(32, 20)
        tsmiScopeLocal.Text = "-->"
        ' 
        ' tsmiScopeNew
        ' 
        tsmiScopeNew.Name = "tsmiScopeNew"
        tsmiScopeNew.Size = New Size(62, 20)
        tsmiScopeNew.Text = "Nouveau"
        ' 
        ' tsmiQuitter
        ' 
        tsmiQuitter.Name = "tsmiQuitter"
        tsmiQuitter.Size = New Size(23, 20)
        tsmiQuitter.Text = "X"
        ' 
        ' FrameParam_MoveDossiers
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(389, 216)
        Controls.Add(dgv1)
        Controls.Add(lbl1)
        Controls.Add(MenuStrip1)
        MainMenuStrip = MenuStrip1
        Name = "FrameParam_MoveDossiers"
        Text = """MoveDossiers"""
        CType(dgv1, System.ComponentModel.ISupportInitialize).EndInit()
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents lbl1 As Label
    Friend WithEvents dgv1 As DataGridView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents tsmiFichier As ToolStripMenuItem
    Friend WithEvents tsmiDossier As ToolStripMenuItem
    Friend WithEvents tsmiOutils As ToolStripMenuItem
    Friend WithEvents tsmiRefresh As ToolStripMenuItem
    Friend WithEvents tsmiSelectAll As ToolStripMenuItem
    Friend WithEvents tsmiArchiver As ToolStripMenuItem
    Friend WithEvents tsmiCloturer As ToolStripMenuItem
    Friend WithEvents tsmiScopeLocal As ToolStripMenuItem
    Friend WithEvents tsmiScopeNew As ToolStripMenuItem
    Friend WithEvents tsmiQuitter As ToolStripMenuItem
End Class
End Namespace
