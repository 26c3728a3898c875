Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frame_Avertissement_Fil_Rouge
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DTGV_Liste_conclusions = New System.Windows.Forms.DataGridView()
        Me.VLabel59 = New System.Windows.Forms.Label()
        Me.DTGV_Liste_Conclusions_Prestation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Liste_Conclusions_Valider = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DTGV_Liste_Conclusions_Niveau_Erreur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Liste_Conclusions_Txt_Manuel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DTGV_Liste_conclusions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.HeaderText = "Supprimer"
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        '
        'DTGV_Liste_conclusions
        '
        Me.DTGV_Liste_conclusions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DTGV_Liste_conclusions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Liste_Conclusions_Prestation, Me.DTGV_Liste_Conclusions_Valider, Me.DTGV_Liste_Conclusions_Niveau_Erreur, Me.DTGV_Liste_Conclusions_Txt_Manuel})
        Me.DTGV_Liste_conclusions.Location = New System.Drawing.Point(8, 30)
        Me.DTGV_Liste_conclusions.Name = "DTGV_Liste_conclusions"
        Me.DTGV_Liste_conclusions.RowHeadersVisible = False
        Me.DTGV_Liste_conclusions.RowHeadersWidth = 200
        Me.DTGV_Liste_conclusions.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DTGV_Liste_conclusions.Size = New System.Drawing.Size(603, 341)
        Me.DTGV_Liste_conclusions.TabIndex = 218
        '
        'VLabel59
        '
        Me.VLabel59.AutoSize = True
        Me.VLabel59.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VLabel59.ForeColor = System.Drawing.Color.Red
        Me.VLabel59.Location = New System.Drawing.Point(737, 9)
        Me.VLabel59.Name = "VLabel59"
        Me.VLabel59.Size = New System.Drawing.Size(373, 17)
        Me.VLabel59.TabIndex = 219
        Me.VLabel59.Text = "Formule CERFA : quitter sans enregistrer les prestations"
        '
        'DTGV_Liste_Conclusions_Prestation
        '
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Liste_Conclusions_Prestation.DefaultCellStyle = DataGridViewCellStyle1
        Me.DTGV_Liste_Conclusions_Prestation.HeaderText = "Substances à traiter"
        Me.DTGV_Liste_Conclusions_Prestation.Name = "DTGV_Liste_Conclusions_Prestation"
        '
        'DTGV_Liste_Conclusions_Valider
        '
        Me.DTGV_Liste_Conclusions_Valider.HeaderText = "Valider"
        Me.DTGV_Liste_Conclusions_Valider.Name = "DTGV_Liste_Conclusions_Valider"
        Me.DTGV_Liste_Conclusions_Valider.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DTGV_Liste_Conclusions_Niveau_Erreur
        '
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Liste_Conclusions_Niveau_Erreur.DefaultCellStyle = DataGridViewCellStyle2
        Me.DTGV_Liste_Conclusions_Niveau_Erreur.HeaderText = "Subdivision"
        Me.DTGV_Liste_Conclusions_Niveau_Erreur.Name = "DTGV_Liste_Conclusions_Niveau_Erreur"
        Me.DTGV_Liste_Conclusions_Niveau_Erreur.Width = 150
        '
        'DTGV_Liste_Conclusions_Txt_Manuel
        '
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Liste_Conclusions_Txt_Manuel.DefaultCellStyle = DataGridViewCellStyle3
        Me.DTGV_Liste_Conclusions_Txt_Manuel.HeaderText = "Texte du rapport"
        Me.DTGV_Liste_Conclusions_Txt_Manuel.Name = "DTGV_Liste_Conclusions_Txt_Manuel"
        Me.DTGV_Liste_Conclusions_Txt_Manuel.Width = 300
        '
        'Frame_Avertissement_Fil_Rouge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1140, 479)
        Me.Controls.Add(Me.VLabel59)
        Me.Controls.Add(Me.DTGV_Liste_conclusions)
        Me.Icon = Global.Torlavo.My.Resources.Resources.LOGO_TORLAVO_ICO
        Me.Name = "Frame_Avertissement_Fil_Rouge"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alerte : Contrôle du mémoire"
        CType(Me.DTGV_Liste_conclusions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents IDDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents DTGV_Liste_conclusions As DataGridView
    Friend WithEvents VLabel59 As Label
    Friend WithEvents DTGV_Liste_Conclusions_Prestation As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Liste_Conclusions_Valider As DataGridViewCheckBoxColumn
    Friend WithEvents DTGV_Liste_Conclusions_Niveau_Erreur As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Liste_Conclusions_Txt_Manuel As DataGridViewTextBoxColumn
End Class
End Namespace
