<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_http_restauration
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DTGV_Fichiers = New System.Windows.Forms.DataGridView()
        Me.ColIcone = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ColNom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColChemin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Coltype = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTaille = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDateModif = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colrestaurer = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.DTGV_Fichiers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTGV_Fichiers
        '
        Me.DTGV_Fichiers.AllowUserToAddRows = False
        Me.DTGV_Fichiers.AllowUserToDeleteRows = False
        Me.DTGV_Fichiers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DTGV_Fichiers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColIcone, Me.ColNom, Me.ColChemin, Me.Coltype, Me.ColTaille, Me.ColDateModif, Me.Colrestaurer})
        Me.DTGV_Fichiers.ContextMenuStrip = Nothing
        Me.DTGV_Fichiers.Dock = System.Windows.Forms.DockStyle.Top
        Me.DTGV_Fichiers.Location = New System.Drawing.Point(0, 0)
        Me.DTGV_Fichiers.Name = "DTGV_Fichiers"
        Me.DTGV_Fichiers.ReadOnly = True
        Me.DTGV_Fichiers.RowHeadersVisible = False
        Me.DTGV_Fichiers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DTGV_Fichiers.Size = New System.Drawing.Size(965, 597)
        Me.DTGV_Fichiers.TabIndex = 0
        '
        'ColIcone
        '
        Me.ColIcone.HeaderText = ""
        Me.ColIcone.Name = "ColIcone"
        Me.ColIcone.ReadOnly = True
        '
        'ColNom
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.ColNom.DefaultCellStyle = DataGridViewCellStyle1
        Me.ColNom.HeaderText = "Nom"
        Me.ColNom.Name = "ColNom"
        Me.ColNom.ReadOnly = True
        Me.ColNom.Width = 200
        '
        'ColChemin
        '
        Me.ColChemin.HeaderText = "Chemin"
        Me.ColChemin.Name = "ColChemin"
        Me.ColChemin.ReadOnly = True
        '
        'Coltype
        '
        Me.Coltype.HeaderText = "Type"
        Me.Coltype.Name = "Coltype"
        Me.Coltype.ReadOnly = True
        '
        'ColTaille
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.ColTaille.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColTaille.HeaderText = "Taille"
        Me.ColTaille.Name = "ColTaille"
        Me.ColTaille.ReadOnly = True
        Me.ColTaille.Width = 70
        '
        'ColDateModif
        '
        Me.ColDateModif.HeaderText = "Dernière modification"
        Me.ColDateModif.Name = "ColDateModif"
        Me.ColDateModif.ReadOnly = True
        Me.ColDateModif.Width = 130
        '
        'Colrestaurer
        '
        Me.Colrestaurer.HeaderText = "Restaurer"
        Me.Colrestaurer.Name = "Colrestaurer"
        Me.Colrestaurer.ReadOnly = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 599)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(965, 26)
        Me.Label1.TabIndex = 1
        '
        'Frm_http_restauration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(965, 625)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DTGV_Fichiers)
        Me.Name = "Frm_http_restauration"
        Me.ShowInTaskbar = False
        Me.Text = "Restauration du fichier "
        CType(Me.DTGV_Fichiers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DTGV_Fichiers As System.Windows.Forms.DataGridView
    Friend WithEvents ColIcone As DataGridViewImageColumn
    Friend WithEvents ColNom As DataGridViewTextBoxColumn
    Friend WithEvents ColChemin As DataGridViewTextBoxColumn
    Friend WithEvents Coltype As DataGridViewTextBoxColumn
    Friend WithEvents ColTaille As DataGridViewTextBoxColumn
    Friend WithEvents ColDateModif As DataGridViewTextBoxColumn
    Friend WithEvents Colrestaurer As DataGridViewButtonColumn
    Friend WithEvents Label1 As Label
End Class
