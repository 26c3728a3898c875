Namespace Fonction_MiveZo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameParam_Liste_Colonnes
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
        Me.Dtgv_Actuel = New System.Windows.Forms.DataGridView()
        Me.Dtgv_Toutes = New System.Windows.Forms.DataGridView()
        Me.Btn_fleche_bas = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_fleche_haut = New VIBlend.WinForms.Controls.vButton()
        Me.VLabel11 = New System.Windows.Forms.Label()
        Me.VLabel1 = New System.Windows.Forms.Label()
        Me.Btn_enregistrer = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_effacer = New VIBlend.WinForms.Controls.vButton()
        Me.ColumnIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnTitre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnLargeur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnIndex1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.Dtgv_Actuel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dtgv_Toutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Dtgv_Actuel
        '
        Me.Dtgv_Actuel.AllowDrop = True
        Me.Dtgv_Actuel.AllowUserToAddRows = False
        Me.Dtgv_Actuel.AllowUserToDeleteRows = False
        Me.Dtgv_Actuel.AllowUserToResizeColumns = False
        Me.Dtgv_Actuel.AllowUserToResizeRows = False
        Me.Dtgv_Actuel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Dtgv_Actuel.AutoScrollOffset = New System.Drawing.Size(0, 20)
        Me.Dtgv_Actuel.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.Dtgv_Actuel.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.Dtgv_Actuel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Dtgv_Actuel.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.Dtgv_Actuel.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.Dtgv_Actuel.ColumnHeadersHeight = 24
        Me.Dtgv_Actuel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Dtgv_Actuel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnIndex, Me.ColumnTitre, Me.ColumnLargeur})
        Me.Dtgv_Actuel.Location = New System.Drawing.Point(10, 30)
        Me.Dtgv_Actuel.MultiSelect = False
        Me.Dtgv_Actuel.Name = "Dtgv_Actuel"
        Me.Dtgv_Actuel.RowHeadersVisible = False
        Me.Dtgv_Actuel.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Dtgv_Actuel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dtgv_Actuel.Size = New System.Drawing.Size(291, 560)
        Me.Dtgv_Actuel.TabIndex = 11
        '
        'Dtgv_Toutes
        '
        Me.Dtgv_Toutes.AllowUserToAddRows = False
        Me.Dtgv_Toutes.AllowUserToDeleteRows = False
        Me.Dtgv_Toutes.AllowUserToResizeColumns = False
        Me.Dtgv_Toutes.AllowUserToResizeRows = False
        Me.Dtgv_Toutes.Anchor = CType(System.Windows.Forms.AnchorStyles.Top, System.Windows.Forms.AnchorStyles)
        Me.Dtgv_Toutes.AutoScrollOffset = New System.Drawing.Size(0, 20)
        Me.Dtgv_Toutes.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.Dtgv_Toutes.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.Dtgv_Toutes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Dtgv_Toutes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.Dtgv_Toutes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.Dtgv_Toutes.ColumnHeadersHeight = 24
        Me.Dtgv_Toutes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Dtgv_Toutes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnIndex1, Me.Column2, Me.Column5})
        Me.Dtgv_Toutes.Location = New System.Drawing.Point(323, 30)
        Me.Dtgv_Toutes.MultiSelect = False
        Me.Dtgv_Toutes.Name = "Dtgv_Toutes"
        Me.Dtgv_Toutes.RowHeadersVisible = False
        Me.Dtgv_Toutes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Dtgv_Toutes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dtgv_Toutes.Size = New System.Drawing.Size(291, 560)
        Me.Dtgv_Toutes.TabIndex = 13
        '
        'Btn_fleche_bas
        '
        Me.Btn_fleche_bas.BackgroundStyle = VIBlend.WinForms.Controls.vBackgroundStyle.Image
        Me.Btn_fleche_bas.BackImage = Global.Torlavo.My.Resources.Resources.flecheBasse
        Me.Btn_fleche_bas.BorderStyle = VIBlend.WinForms.Controls.enBorderStyle.None
        Me.Btn_fleche_bas.Location = New System.Drawing.Point(307, 247)
        Me.Btn_fleche_bas.Name = "Btn_fleche_bas"
        Me.Btn_fleche_bas.Size = New System.Drawing.Size(18, 18)
        Me.Btn_fleche_bas.TabIndex = 195
        '
        'Btn_fleche_haut
        '
        Me.Btn_fleche_haut.BackgroundStyle = VIBlend.WinForms.Controls.vBackgroundStyle.Image
        Me.Btn_fleche_haut.BackImage = Global.Torlavo.My.Resources.Resources.flecheHaute
        Me.Btn_fleche_haut.BorderStyle = VIBlend.WinForms.Controls.enBorderStyle.None
        Me.Btn_fleche_haut.Location = New System.Drawing.Point(307, 212)
        Me.Btn_fleche_haut.Name = "Btn_fleche_haut"
        Me.Btn_fleche_haut.Size = New System.Drawing.Size(18, 18)
        Me.Btn_fleche_haut.TabIndex = 194
        '
        'VLabel11
        '
        Me.VLabel11.BackColor = System.Drawing.Color.Transparent
        Me.VLabel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VLabel11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.VLabel11.ForeColor = System.Drawing.Color.Black
        Me.VLabel11.Location = New System.Drawing.Point(11, 7)
        Me.VLabel11.Name = "VLabel11"
        Me.VLabel11.Size = New System.Drawing.Size(289, 24)
        Me.VLabel11.TabIndex = 186
        Me.VLabel11.Text = "Titres actuels"
        '
        'VLabel1
        '
        Me.VLabel1.BackColor = System.Drawing.Color.Transparent
        Me.VLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.VLabel1.ForeColor = System.Drawing.Color.Black
        Me.VLabel1.Location = New System.Drawing.Point(323, 6)
        Me.VLabel1.Name = "VLabel1"
        Me.VLabel1.Size = New System.Drawing.Size(289, 24)
        Me.VLabel1.TabIndex = 186
        Me.VLabel1.Text = "Titres disponibles"
        '
        'Btn_enregistrer
        '
        Me.Btn_enregistrer.BackgroundStyle = VIBlend.WinForms.Controls.vBackgroundStyle.Image
        Me.Btn_enregistrer.BackImage = Global.Torlavo.My.Resources.Resources.Save_and_ok
        Me.Btn_enregistrer.BorderStyle = VIBlend.WinForms.Controls.enBorderStyle.None
        Me.Btn_enregistrer.Location = New System.Drawing.Point(10, 595)
        Me.Btn_enregistrer.Name = "Btn_enregistrer"
        Me.Btn_enregistrer.Size = New System.Drawing.Size(100, 30)
        Me.Btn_enregistrer.TabIndex = 194
        '
        'Btn_effacer
        '
        Me.Btn_effacer.BackgroundStyle = VIBlend.WinForms.Controls.vBackgroundStyle.Image
        Me.Btn_effacer.BackImage = Global.Torlavo.My.Resources.Resources.DeleteBtn
        Me.Btn_effacer.BorderStyle = VIBlend.WinForms.Controls.enBorderStyle.None
        Me.Btn_effacer.Location = New System.Drawing.Point(121, 595)
        Me.Btn_effacer.Name = "Btn_effacer"
        Me.Btn_effacer.Size = New System.Drawing.Size(100, 30)
        Me.Btn_effacer.TabIndex = 194
        '
        'ColumnIndex
        '
        Me.ColumnIndex.HeaderText = "Index"
        Me.ColumnIndex.Name = "ColumnIndex"
        Me.ColumnIndex.ReadOnly = True
        '
        'ColumnTitre
        '
        Me.ColumnTitre.HeaderText = "Titre"
        Me.ColumnTitre.Name = "ColumnTitre"
        Me.ColumnTitre.ReadOnly = True
        '
        'ColumnLargeur
        '
        Me.ColumnLargeur.HeaderText = "1234"
        Me.ColumnLargeur.Name = "ColumnLargeur"
        Me.ColumnLargeur.Width = 40
        '
        'ColumnIndex1
        '
        Me.ColumnIndex1.HeaderText = "Index"
        Me.ColumnIndex1.Name = "ColumnIndex1"
        Me.ColumnIndex1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "Titre"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column5
        '
        Me.Column5.HeaderText = "1234"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 40
        '
        'Frm_Liste_Colonnes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 630)
        Me.Controls.Add(Me.Btn_fleche_bas)
        Me.Controls.Add(Me.Btn_fleche_haut)
        Me.Controls.Add(Me.VLabel1)
        Me.Controls.Add(Me.VLabel11)
        Me.Controls.Add(Me.Btn_effacer)
        Me.Controls.Add(Me.Btn_enregistrer)
        Me.Controls.Add(Me.Dtgv_Toutes)
        Me.Controls.Add(Me.Dtgv_Actuel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = Global.Torlavo.My.Resources.Resources.Logo_Torlavo_Euro_Diag
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Liste_Colonnes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestion des colonnes visibles"
        CType(Me.Dtgv_Actuel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dtgv_Toutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Dtgv_Actuel As System.Windows.Forms.DataGridView
    Friend WithEvents Dtgv_Toutes As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_fleche_bas As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_fleche_haut As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VLabel11 As System.Windows.Forms.Label
    Friend WithEvents VLabel1 As System.Windows.Forms.Label
    Friend WithEvents Btn_enregistrer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_effacer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ColumnIndex As DataGridViewTextBoxColumn
    Friend WithEvents ColumnTitre As DataGridViewTextBoxColumn
    Friend WithEvents ColumnLargeur As DataGridViewTextBoxColumn
    Friend WithEvents ColumnIndex1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
End Class
End Namespace
