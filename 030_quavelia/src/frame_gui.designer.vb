<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frame_gui
    Inherits System.Windows.Forms.Form

    'Form avec System.Windows.Forms.Form remplace le code de nettoyage.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frame_gui))
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnFichier = New System.Windows.Forms.ColumnHeader
        Me.ColumnStatut = New System.Windows.Forms.ColumnHeader
        Me.ColumnTaille = New System.Windows.Forms.ColumnHeader
        Me.ColumnDate = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BackgroundWorker_actualiser_liste = New System.ComponentModel.BackgroundWorker
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnFichier, Me.ColumnStatut, Me.ColumnTaille, Me.ColumnDate})
        Me.ListView1.Location = New System.Drawing.Point(12, 12)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(548, 211)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnFichier
        '
        Me.ColumnFichier.Text = "Fichier"
        Me.ColumnFichier.Width = 43
        '
        'ColumnStatut
        '
        Me.ColumnStatut.Text = "Statut"
        Me.ColumnStatut.Width = 42
        '
        'ColumnTaille
        '
        Me.ColumnTaille.Text = "Taille"
        Me.ColumnTaille.Width = 37
        '
        'ColumnDate
        '
        Me.ColumnDate.Text = "Date dernier statut"
        Me.ColumnDate.Width = 308
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Silver
        Me.ImageList1.Images.SetKeyName(0, "ok")
        Me.ImageList1.Images.SetKeyName(1, "erreur")
        Me.ImageList1.Images.SetKeyName(2, "encours")
        Me.ImageList1.Images.SetKeyName(3, "enattente")
        '
        'BackgroundWorker_actualiser_liste
        '
        Me.BackgroundWorker_actualiser_liste.WorkerReportsProgress = True
        Me.BackgroundWorker_actualiser_liste.WorkerSupportsCancellation = True
        '
        'frame_gui
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 235)
        Me.Controls.Add(Me.ListView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frame_gui"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TORLAVO WebDAV - Fichiers TorlavoWeb en cours d'édition"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnFichier As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnStatut As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnTaille As System.Windows.Forms.ColumnHeader
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BackgroundWorker_actualiser_liste As System.ComponentModel.BackgroundWorker
    Friend WithEvents ColumnDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
