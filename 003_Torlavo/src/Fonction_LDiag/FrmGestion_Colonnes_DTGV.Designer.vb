Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGestion_Colonnes_DTGV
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Me.Btn_Restaurer = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Valeurs_Actuelles = New VIBlend.WinForms.Controls.vButton()
        CType(Me.Dtgv_Actuel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dtgv_Toutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Dtgv_Actuel
        '
        Me.Dtgv_Actuel.AllowDrop = True
        Me.Dtgv_Actuel.AllowUserToDeleteRows = False
        Me.Dtgv_Actuel.AllowUserToResizeRows = False
        Me.Dtgv_Actuel.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Dtgv_Actuel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.Dtgv_Actuel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dtgv_Actuel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnIndex, Me.ColumnTitre, Me.ColumnLargeur})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Teal
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Dtgv_Actuel.DefaultCellStyle = DataGridViewCellStyle6
        Me.Dtgv_Actuel.GridColor = System.Drawing.Color.DarkGray
        Me.Dtgv_Actuel.Location = New System.Drawing.Point(368, 12)
        Me.Dtgv_Actuel.MultiSelect = False
        Me.Dtgv_Actuel.Name = "Dtgv_Actuel"
        Me.Dtgv_Actuel.RowHeadersVisible = False
        Me.Dtgv_Actuel.RowHeadersWidth = 50
        Me.Dtgv_Actuel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dtgv_Actuel.ShowEditingIcon = False
        Me.Dtgv_Actuel.Size = New System.Drawing.Size(492, 635)
        Me.Dtgv_Actuel.TabIndex = 0
        '
        'Dtgv_Toutes
        '
        Me.Dtgv_Toutes.AllowDrop = True
        Me.Dtgv_Toutes.AllowUserToAddRows = False
        Me.Dtgv_Toutes.AllowUserToDeleteRows = False
        Me.Dtgv_Toutes.BackgroundColor = System.Drawing.Color.White
        Me.Dtgv_Toutes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dtgv_Toutes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnIndex1, Me.Column2, Me.Column5})
        Me.Dtgv_Toutes.Location = New System.Drawing.Point(12, 12)
        Me.Dtgv_Toutes.MultiSelect = False
        Me.Dtgv_Toutes.Name = "Dtgv_Toutes"
        Me.Dtgv_Toutes.RowHeadersVisible = False
        Me.Dtgv_Toutes.RowHeadersWidth = 50
        Me.Dtgv_Toutes.ShowEditingIcon = False
        Me.Dtgv_Toutes.Size = New System.Drawing.Size(275, 635)
        Me.Dtgv_Toutes.TabIndex = 1
        '
        'Btn_fleche_bas
        '
        Me.Btn_fleche_bas.BackColor = System.Drawing.Color.Transparent
        Me.Btn_fleche_bas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_fleche_bas.ImageList = Torlavo.Fonctions_Dossier_Ressources.RessourcesFormes.ImageListBoutons16x16
        Me.Btn_fleche_bas.ImageListIndex = 14
        Me.Btn_fleche_bas.Location = New System.Drawing.Point(322, 194)
        Me.Btn_fleche_bas.Name = "Btn_fleche_bas"
        Me.Btn_fleche_bas.Size = New System.Drawing.Size(40, 40)
        Me.Btn_fleche_bas.Style = VIBlend.Utilities.VIBLEND_CONTROL_STYLE.Office2010_Black
        Me.Btn_fleche_bas.TabIndex = 20
        Me.Btn_fleche_bas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_fleche_bas.UseCompatibleTextRendering = True
        Me.Btn_fleche_bas.Text = "vButton3"
        '
        'Btn_fleche_haut
        '
        Me.Btn_fleche_haut.BackColor = System.Drawing.Color.Transparent
        Me.Btn_fleche_haut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_fleche_haut.ImageList = Torlavo.Fonctions_Dossier_Ressources.RessourcesFormes.ImageListBoutons16x16
        Me.Btn_fleche_haut.ImageListIndex = 15
        Me.Btn_fleche_haut.Location = New System.Drawing.Point(322, 148)
        Me.Btn_fleche_haut.Name = "Btn_fleche_haut"
        Me.Btn_fleche_haut.Size = New System.Drawing.Size(40, 40)
        Me.Btn_fleche_haut.Style = VIBlend.Utilities.VIBLEND_CONTROL_STYLE.Office2010_Black
        Me.Btn_fleche_haut.TabIndex = 19
        Me.Btn_fleche_haut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_fleche_haut.UseCompatibleTextRendering = True
        Me.Btn_fleche_haut.Text = "vButton3"
        '
        'VLabel11
        '
        Me.VLabel11.AutoSize = True
        Me.VLabel11.BackColor = System.Drawing.Color.Transparent
        Me.VLabel11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VLabel11.Location = New System.Drawing.Point(371, 657)
        Me.VLabel11.Name = "VLabel11"
        Me.VLabel11.Size = New System.Drawing.Size(399, 20)
        Me.VLabel11.TabIndex = 62
        Me.VLabel11.Text = "Liste des colonnes affichées actuellement en ordre chronologique"
        '
        'VLabel1
        '
        Me.VLabel1.AutoSize = True
        Me.VLabel1.BackColor = System.Drawing.Color.Transparent
        Me.VLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VLabel1.Location = New System.Drawing.Point(16, 657)
        Me.VLabel1.Name = "VLabel1"
        Me.VLabel1.Size = New System.Drawing.Size(222, 20)
        Me.VLabel1.TabIndex = 61
        Me.VLabel1.Text = "Toutes les colonnes disponibles"
        '
        'Btn_enregistrer
        '
        Me.Btn_enregistrer.BackColor = System.Drawing.Color.Transparent
        Me.Btn_enregistrer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_enregistrer.Image = Global.Torlavo.My.Resources.RessourcesFormes.Valider
        Me.Btn_enregistrer.Location = New System.Drawing.Point(766, 16)
        Me.Btn_enregistrer.Name = "Btn_enregistrer"
        Me.Btn_enregistrer.Size = New System.Drawing.Size(100, 100)
        Me.Btn_enregistrer.Style = VIBlend.Utilities.VIBLEND_CONTROL_STYLE.Office2010_Black
        Me.Btn_enregistrer.TabIndex = 60
        Me.Btn_enregistrer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_enregistrer.UseCompatibleTextRendering = True
        Me.Btn_enregistrer.Text = "Enregistrer{0}les{0}modifications"
        '
        'Btn_effacer
        '
        Me.Btn_effacer.BackColor = System.Drawing.Color.Transparent
        Me.Btn_effacer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_effacer.Image = Global.Torlavo.My.Resources.RessourcesFormes.Delete
        Me.Btn_effacer.Location = New System.Drawing.Point(898, 16)
        Me.Btn_effacer.Name = "Btn_effacer"
        Me.Btn_effacer.Size = New System.Drawing.Size(100, 100)
        Me.Btn_effacer.Style = VIBlend.Utilities.VIBLEND_CONTROL_STYLE.Office2010_Black
        Me.Btn_effacer.TabIndex = 59
        Me.Btn_effacer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_effacer.UseCompatibleTextRendering = True
        Me.Btn_effacer.Text = "Supprimer{0}la{0}sélection"
        '
        'ColumnIndex
        '
        Me.ColumnIndex.HeaderText = "Index"
        Me.ColumnIndex.Name = "ColumnIndex"
        Me.ColumnIndex.Visible = False
        '
        'ColumnTitre
        '
        Me.ColumnTitre.HeaderText = "Titre"
        Me.ColumnTitre.Name = "ColumnTitre"
        Me.ColumnTitre.Width = 280
        '
        'ColumnLargeur
        '
        Me.ColumnLargeur.HeaderText = "Largeur"
        Me.ColumnLargeur.Name = "ColumnLargeur"
        '
        'ColumnIndex1
        '
        Me.ColumnIndex1.HeaderText = "Index"
        Me.ColumnIndex1.Name = "ColumnIndex1"
        Me.ColumnIndex1.Visible = False
        '
        'Column2
        '
        Me.Column2.HeaderText = "Titre"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 120
        '
        'Column5
        '
        Me.Column5.HeaderText = "Largeur"
        Me.Column5.Name = "Column5"
        '
        'Btn_Restaurer
        '
        Me.Btn_Restaurer.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Restaurer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Restaurer.Image = Global.Torlavo.My.Resources.RessourcesFormes.Restaurer
        Me.Btn_Restaurer.Location = New System.Drawing.Point(634, 16)
        Me.Btn_Restaurer.Name = "Btn_Restaurer"
        Me.Btn_Restaurer.Size = New System.Drawing.Size(118, 85)
        Me.Btn_Restaurer.Style = VIBlend.Utilities.VIBLEND_CONTROL_STYLE.Office2010_Black
        Me.Btn_Restaurer.TabIndex = 63
        Me.Btn_Restaurer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_Restaurer.UseCompatibleTextRendering = True
        Me.Btn_Restaurer.Text = "Restaurer{0}les colonnes{0}par défaut"
        '
        'Btn_Valeurs_Actuelles
        '
        Me.Btn_Valeurs_Actuelles.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Valeurs_Actuelles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Valeurs_Actuelles.Image = Global.Torlavo.My.Resources.RessourcesFormes.Afficher_Parametres_actuels_de_l_etat_courant_plus
        Me.Btn_Valeurs_Actuelles.Location = New System.Drawing.Point(505, 16)
        Me.Btn_Valeurs_Actuelles.Name = "Btn_Valeurs_Actuelles"
        Me.Btn_Valeurs_Actuelles.Size = New System.Drawing.Size(118, 85)
        Me.Btn_Valeurs_Actuelles.Style = VIBlend.Utilities.VIBLEND_CONTROL_STYLE.Office2010_Black
        Me.Btn_Valeurs_Actuelles.TabIndex = 64
        Me.Btn_Valeurs_Actuelles.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_Valeurs_Actuelles.UseCompatibleTextRendering = True
        Me.Btn_Valeurs_Actuelles.Text = "Visualiser{0}les colonnes{0}afficher{0}actuellement"
        '
        'FrmGestion_Colonnes_DTGV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1005, 686)
        Me.Controls.Add(Me.Btn_Valeurs_Actuelles)
        Me.Controls.Add(Me.Btn_Restaurer)
        Me.Controls.Add(Me.VLabel11)
        Me.Controls.Add(Me.VLabel1)
        Me.Controls.Add(Me.Btn_enregistrer)
        Me.Controls.Add(Me.Btn_effacer)
        Me.Controls.Add(Me.Btn_fleche_bas)
        Me.Controls.Add(Me.Btn_fleche_haut)
        Me.Controls.Add(Me.Dtgv_Toutes)
        Me.Controls.Add(Me.Dtgv_Actuel)
        Me.Name = "FrmGestion_Colonnes_DTGV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestion des colonnes"
        CType(Me.Dtgv_Actuel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dtgv_Toutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Dtgv_Actuel As System.Windows.Forms.DataGridView
    Friend WithEvents Dtgv_Toutes As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_fleche_bas As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_fleche_haut As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VLabel11 As System.Windows.Forms.Label
    Friend WithEvents VLabel1 As System.Windows.Forms.Label
    Friend WithEvents Btn_enregistrer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_effacer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ColumnIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnTitre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnLargeur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnIndex1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Btn_Restaurer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Valeurs_Actuelles As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
