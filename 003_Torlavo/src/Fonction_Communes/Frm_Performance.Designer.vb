Namespace Fonction_Communes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Performance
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Procedure = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Nb_lancement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Duree = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Duree_Max = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Moyen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Duree_Min = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Btn_Excel = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeight = 29
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Procedure, Me.Nb_lancement, Me.Duree, Me.Duree_Max, Me.Moyen, Me.Duree_Min})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 37
        Me.DataGridView1.Size = New System.Drawing.Size(1365, 529)
        Me.DataGridView1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1110, 535)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 27)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Procedure
        '
        Me.Procedure.HeaderText = "Procedure"
        Me.Procedure.Name = "Procedure"
        Me.Procedure.Width = 250
        '
        'Nb_lancement
        '
        Me.Nb_lancement.HeaderText = "NB_lancement"
        Me.Nb_lancement.Name = "Nb_lancement"
        '
        'Duree
        '
        Me.Duree.HeaderText = "Duree_total"
        Me.Duree.Name = "Duree"
        Me.Duree.ReadOnly = True
        '
        'Duree_Max
        '
        Me.Duree_Max.HeaderText = "Durée_Max"
        Me.Duree_Max.Name = "Duree_Max"
        '
        'Moyen
        '
        Me.Moyen.HeaderText = "Moyen"
        Me.Moyen.Name = "Moyen"
        '
        'Duree_Min
        '
        Me.Duree_Min.HeaderText = "Durée_Min"
        Me.Duree_Min.Name = "Duree_Min"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(1243, 535)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Btn_Excel
        '
        Me.Btn_Excel.Location = New System.Drawing.Point(1020, 535)
        Me.Btn_Excel.Name = "Btn_Excel"
        Me.Btn_Excel.Size = New System.Drawing.Size(84, 27)
        Me.Btn_Excel.TabIndex = 3
        Me.Btn_Excel.Text = "Excel"
        Me.Btn_Excel.UseVisualStyleBackColor = True
        '
        'Frm_Performance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1365, 569)
        Me.Controls.Add(Me.Btn_Excel)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "Frm_Performance"
        Me.Text = "Frm_Performance"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Button1 As Button
    Friend WithEvents Procedure As DataGridViewTextBoxColumn
    Friend WithEvents Nb_lancement As DataGridViewTextBoxColumn
    Friend WithEvents Duree As DataGridViewTextBoxColumn
    Friend WithEvents Duree_Max As DataGridViewTextBoxColumn
    Friend WithEvents Moyen As DataGridViewTextBoxColumn
    Friend WithEvents Duree_Min As DataGridViewTextBoxColumn
    Friend WithEvents Button2 As Button
    Friend WithEvents Btn_Excel As Button
End Class
End Namespace
