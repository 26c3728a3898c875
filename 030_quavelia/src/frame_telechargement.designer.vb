<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frame_telechargement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frame_telechargement))
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusTextGauche1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextGauche2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextGauche3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextGauche4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextDroite1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BackgroundWorker_Download = New System.ComponentModel.BackgroundWorker()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 12)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(639, 46)
        Me.ProgressBar1.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusTextGauche1, Me.StatusTextGauche2, Me.StatusTextGauche3, Me.StatusTextGauche4, Me.StatusTextDroite1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 73)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 15, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(663, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusTextGauche1
        '
        Me.StatusTextGauche1.AutoSize = False
        Me.StatusTextGauche1.Name = "StatusTextGauche1"
        Me.StatusTextGauche1.Size = New System.Drawing.Size(200, 17)
        Me.StatusTextGauche1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusTextGauche2
        '
        Me.StatusTextGauche2.AutoSize = False
        Me.StatusTextGauche2.Name = "StatusTextGauche2"
        Me.StatusTextGauche2.Size = New System.Drawing.Size(115, 17)
        Me.StatusTextGauche2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusTextGauche3
        '
        Me.StatusTextGauche3.AutoSize = False
        Me.StatusTextGauche3.Name = "StatusTextGauche3"
        Me.StatusTextGauche3.Size = New System.Drawing.Size(160, 17)
        Me.StatusTextGauche3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusTextGauche4
        '
        Me.StatusTextGauche4.AutoSize = False
        Me.StatusTextGauche4.Name = "StatusTextGauche4"
        Me.StatusTextGauche4.Size = New System.Drawing.Size(130, 17)
        Me.StatusTextGauche4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusTextDroite1
        '
        Me.StatusTextDroite1.AutoSize = False
        Me.StatusTextDroite1.Name = "StatusTextDroite1"
        Me.StatusTextDroite1.Size = New System.Drawing.Size(42, 17)
        Me.StatusTextDroite1.Spring = True
        Me.StatusTextDroite1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BackgroundWorker_Download
        '
        Me.BackgroundWorker_Download.WorkerReportsProgress = True
        Me.BackgroundWorker_Download.WorkerSupportsCancellation = True
        '
        'frame_telechargement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(663, 95)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frame_telechargement"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TORLAVO WebDAV - Téléchargement"
        Me.TopMost = True
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusTextGauche1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusTextGauche2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusTextGauche3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusTextGauche4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusTextDroite1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BackgroundWorker_Download As System.ComponentModel.BackgroundWorker
End Class
