Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Modif_Missions_Suppl_Liste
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
        Me.DTGV_Liste = New System.Windows.Forms.DataGridView()
        Me.DTGV_Liste_Source = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Liste_Image = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DTGV_Liste_Module = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Liste_Apercu = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DTGV_Liste_ColumnChoisir = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Timer_load_images = New System.Windows.Forms.Timer(Me.components)
        Me.Lbl_chargement_en_cours = New System.Windows.Forms.Label()
        CType(Me.DTGV_Liste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTGV_Liste
        '
        Me.DTGV_Liste.AccessibleName = "Module Horizon"
        Me.DTGV_Liste.AccessibleRole = System.Windows.Forms.AccessibleRole.Equation
        Me.DTGV_Liste.AllowUserToAddRows = False
        Me.DTGV_Liste.AllowUserToDeleteRows = False
        Me.DTGV_Liste.AllowUserToResizeRows = False
        Me.DTGV_Liste.BackgroundColor = System.Drawing.Color.Gainsboro
        Me.DTGV_Liste.ColumnHeadersVisible = False
        Me.DTGV_Liste.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Liste_Source, Me.DTGV_Liste_Image, Me.DTGV_Liste_Module, Me.DTGV_Liste_Apercu, Me.DTGV_Liste_ColumnChoisir})
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Gray
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.DarkGray
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.DTGV_Liste.DefaultCellStyle = DataGridViewCellStyle1
        Me.DTGV_Liste.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DTGV_Liste.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DTGV_Liste.Location = New System.Drawing.Point(0, 0)
        Me.DTGV_Liste.Name = "DTGV_Liste"
        Me.DTGV_Liste.ReadOnly = True
        Me.DTGV_Liste.RowHeadersVisible = False
        Me.DTGV_Liste.Size = New System.Drawing.Size(784, 561)
        Me.DTGV_Liste.TabIndex = 10
        '
        'DTGV_Liste_Source
        '
        Me.DTGV_Liste_Source.HeaderText = "Source"
        Me.DTGV_Liste_Source.Name = "DTGV_Liste_Source"
        Me.DTGV_Liste_Source.ReadOnly = True
        Me.DTGV_Liste_Source.Visible = False
        Me.DTGV_Liste_Source.Width = 30
        '
        'DTGV_Liste_Image
        '
        Me.DTGV_Liste_Image.FillWeight = 25.0!
        Me.DTGV_Liste_Image.HeaderText = "Image"
        Me.DTGV_Liste_Image.Name = "DTGV_Liste_Image"
        Me.DTGV_Liste_Image.ReadOnly = True
        Me.DTGV_Liste_Image.Width = 30
        '
        'DTGV_Liste_Module
        '
        Me.DTGV_Liste_Module.FillWeight = 70.0!
        Me.DTGV_Liste_Module.HeaderText = "Mission"
        Me.DTGV_Liste_Module.Name = "DTGV_Liste_Module"
        Me.DTGV_Liste_Module.ReadOnly = True
        Me.DTGV_Liste_Module.Width = 300
        '
        'DTGV_Liste_Apercu
        '
        Me.DTGV_Liste_Apercu.FillWeight = 35.0!
        Me.DTGV_Liste_Apercu.HeaderText = "Aperçu"
        Me.DTGV_Liste_Apercu.Name = "DTGV_Liste_Apercu"
        Me.DTGV_Liste_Apercu.ReadOnly = True
        Me.DTGV_Liste_Apercu.Text = "Aperçu"
        Me.DTGV_Liste_Apercu.UseColumnTextForButtonValue = True
        '
        'DTGV_Liste_ColumnChoisir
        '
        Me.DTGV_Liste_ColumnChoisir.HeaderText = "Sélection"
        Me.DTGV_Liste_ColumnChoisir.Name = "DTGV_Liste_ColumnChoisir"
        Me.DTGV_Liste_ColumnChoisir.ReadOnly = True
        '
        'Timer_load_images
        '
        Me.Timer_load_images.Interval = 1
        '
        'Lbl_chargement_en_cours
        '
        Me.Lbl_chargement_en_cours.AutoSize = True
        Me.Lbl_chargement_en_cours.Enabled = False
        Me.Lbl_chargement_en_cours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_chargement_en_cours.ForeColor = System.Drawing.Color.IndianRed
        Me.Lbl_chargement_en_cours.Location = New System.Drawing.Point(477, 244)
        Me.Lbl_chargement_en_cours.Name = "Lbl_chargement_en_cours"
        Me.Lbl_chargement_en_cours.Size = New System.Drawing.Size(239, 17)
        Me.Lbl_chargement_en_cours.TabIndex = 28
        Me.Lbl_chargement_en_cours.Text = "Chargement des images en cours ..."
        Me.Lbl_chargement_en_cours.Visible = False
        '
        'Frm_Modif_Missions_Suppl_Liste
        '
        Me.AccessibleName = "Module Horizon"
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Equation
        Me.AutoScaleDimensions = New System.Drawing.SizeF(5.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.Lbl_chargement_en_cours)
        Me.Controls.Add(Me.DTGV_Liste)
        Me.Name = "Frm_Modif_Missions_Suppl_Liste"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.DTGV_Liste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DTGV_Liste As DataGridView
    Friend WithEvents Timer_load_images As Timer
    Friend WithEvents Lbl_chargement_en_cours As Label
    Friend WithEvents DTGV_Liste_Source As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Liste_Image As DataGridViewImageColumn
    Friend WithEvents DTGV_Liste_Module As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Liste_Apercu As DataGridViewButtonColumn
    Friend WithEvents DTGV_Liste_ColumnChoisir As DataGridViewButtonColumn
End Class
End Namespace
