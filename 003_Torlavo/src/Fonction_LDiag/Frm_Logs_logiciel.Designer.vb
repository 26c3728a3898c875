Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Logs_logiciel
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Logs_logiciel))
        Me.Btn_Actualiser = New System.Windows.Forms.Button()
        Me.DTGV = New System.Windows.Forms.DataGridView()
        Me.Chk_OM = New System.Windows.Forms.CheckBox()
        Me.Chk_EM = New System.Windows.Forms.CheckBox()
        Me.Chk_EMAJ = New System.Windows.Forms.CheckBox()
        Me.Chk_OMAJ = New System.Windows.Forms.CheckBox()
        Me.Chk_SUPP = New System.Windows.Forms.CheckBox()
        Me.Chk_TRANS = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DTGV_Date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Dossier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Facture = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_Recherche_DATA = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_Filtrer = New System.Windows.Forms.Button()
        Me.Txt_Recherche_Facture = New System.Windows.Forms.TextBox()
        Me.Txt_Recherche_Dossier = New System.Windows.Forms.TextBox()
        Me.Txt_Recherche_ID = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DTGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Btn_Actualiser
        '
        Me.Btn_Actualiser.BackgroundImage = Global.Torlavo.My.Resources.Resources.Refresh_32
        Me.Btn_Actualiser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Actualiser.Location = New System.Drawing.Point(1100, 12)
        Me.Btn_Actualiser.Name = "Btn_Actualiser"
        Me.Btn_Actualiser.Size = New System.Drawing.Size(41, 39)
        Me.Btn_Actualiser.TabIndex = 96
        Me.Btn_Actualiser.UseVisualStyleBackColor = True
        '
        'DTGV
        '
        Me.DTGV.AllowUserToAddRows = False
        Me.DTGV.AllowUserToDeleteRows = False
        Me.DTGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DTGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Date, Me.DTGV_Type, Me.DTGV_ID, Me.DTGV_Dossier, Me.DTGV_Facture, Me.DTGV_Data})
        Me.DTGV.Location = New System.Drawing.Point(12, 59)
        Me.DTGV.Name = "DTGV"
        Me.DTGV.RowHeadersVisible = False
        Me.DTGV.Size = New System.Drawing.Size(1129, 468)
        Me.DTGV.TabIndex = 95
        '
        'Chk_OM
        '
        Me.Chk_OM.AutoSize = True
        Me.Chk_OM.Checked = True
        Me.Chk_OM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_OM.Location = New System.Drawing.Point(237, 36)
        Me.Chk_OM.Name = "Chk_OM"
        Me.Chk_OM.Size = New System.Drawing.Size(51, 17)
        Me.Chk_OM.TabIndex = 97
        Me.Chk_OM.Text = "Modif"
        Me.Chk_OM.UseVisualStyleBackColor = True
        '
        'Chk_EM
        '
        Me.Chk_EM.AutoSize = True
        Me.Chk_EM.Checked = True
        Me.Chk_EM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_EM.Location = New System.Drawing.Point(294, 36)
        Me.Chk_EM.Name = "Chk_EM"
        Me.Chk_EM.Size = New System.Drawing.Size(96, 17)
        Me.Chk_EM.TabIndex = 98
        Me.Chk_EM.Text = "Enter modif"
        Me.Chk_EM.UseVisualStyleBackColor = True
        '
        'Chk_EMAJ
        '
        Me.Chk_EMAJ.AutoSize = True
        Me.Chk_EMAJ.Checked = True
        Me.Chk_EMAJ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_EMAJ.Location = New System.Drawing.Point(396, 36)
        Me.Chk_EMAJ.Name = "Chk_EMAJ"
        Me.Chk_EMAJ.Size = New System.Drawing.Size(75, 17)
        Me.Chk_EMAJ.TabIndex = 99
        Me.Chk_EMAJ.Text = "Quit modif"
        Me.Chk_EMAJ.UseVisualStyleBackColor = True
        '
        'Chk_OMAJ
        '
        Me.Chk_OMAJ.AutoSize = True
        Me.Chk_OMAJ.Checked = True
        Me.Chk_OMAJ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_OMAJ.Location = New System.Drawing.Point(477, 36)
        Me.Chk_OMAJ.Name = "Chk_OMAJ"
        Me.Chk_OMAJ.Size = New System.Drawing.Size(47, 17)
        Me.Chk_OMAJ.TabIndex = 100
        Me.Chk_OMAJ.Text = "Make"
        Me.Chk_OMAJ.UseVisualStyleBackColor = True
        '
        'Chk_SUPP
        '
        Me.Chk_SUPP.AutoSize = True
        Me.Chk_SUPP.Checked = True
        Me.Chk_SUPP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_SUPP.Location = New System.Drawing.Point(530, 36)
        Me.Chk_SUPP.Name = "Chk_SUPP"
        Me.Chk_SUPP.Size = New System.Drawing.Size(60, 17)
        Me.Chk_SUPP.TabIndex = 101
        Me.Chk_SUPP.Text = "Delete"
        Me.Chk_SUPP.UseVisualStyleBackColor = True
        '
        'Chk_TRANS
        '
        Me.Chk_TRANS.AutoSize = True
        Me.Chk_TRANS.Checked = True
        Me.Chk_TRANS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_TRANS.Location = New System.Drawing.Point(597, 36)
        Me.Chk_TRANS.Name = "Chk_TRANS"
        Me.Chk_TRANS.Size = New System.Drawing.Size(50, 17)
        Me.Chk_TRANS.TabIndex = 102
        Me.Chk_TRANS.Text = "Trans"
        Me.Chk_TRANS.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(112, 12)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(226, 21)
        Me.ComboBox1.TabIndex = 103
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 104
        Me.Label1.Text = "Filter on action:"
        '
        'DTGV_Date
        '
        Me.DTGV_Date.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DTGV_Date.HeaderText = "Date"
        Me.DTGV_Date.Name = "DTGV_Date"
        Me.DTGV_Date.ReadOnly = True
        Me.DTGV_Date.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DTGV_Type
        '
        Me.DTGV_Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DTGV_Type.HeaderText = "Type"
        Me.DTGV_Type.Name = "DTGV_Type"
        Me.DTGV_Type.ReadOnly = True
        Me.DTGV_Type.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DTGV_ID
        '
        Me.DTGV_ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DTGV_ID.HeaderText = "Work order ID"
        Me.DTGV_ID.Name = "DTGV_ID"
        Me.DTGV_ID.ReadOnly = True
        Me.DTGV_ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DTGV_Dossier
        '
        Me.DTGV_Dossier.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DTGV_Dossier.HeaderText = "Analysis number"
        Me.DTGV_Dossier.Name = "DTGV_Dossier"
        Me.DTGV_Dossier.ReadOnly = True
        Me.DTGV_Dossier.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DTGV_Facture
        '
        Me.DTGV_Facture.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DTGV_Facture.HeaderText = "Bill number"
        Me.DTGV_Facture.Name = "DTGV_Facture"
        Me.DTGV_Facture.ReadOnly = True
        Me.DTGV_Facture.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DTGV_Data
        '
        Me.DTGV_Data.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DTGV_Data.HeaderText = "Data"
        Me.DTGV_Data.Name = "DTGV_Data"
        Me.DTGV_Data.ReadOnly = True
        Me.DTGV_Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Txt_Recherche_DATA
        '
        Me.Txt_Recherche_DATA.Location = New System.Drawing.Point(810, 36)
        Me.Txt_Recherche_DATA.Name = "Txt_Recherche_DATA"
        Me.Txt_Recherche_DATA.Size = New System.Drawing.Size(200, 20)
        Me.Txt_Recherche_DATA.TabIndex = 107
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(668, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "Research on:"
        '
        'Btn_Filtrer
        '
        Me.Btn_Filtrer.BackgroundImage = Global.Torlavo.My.Resources.Resources.Search_32
        Me.Btn_Filtrer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Filtrer.Location = New System.Drawing.Point(1016, 12)
        Me.Btn_Filtrer.Name = "Btn_Filtrer"
        Me.Btn_Filtrer.Size = New System.Drawing.Size(41, 39)
        Me.Btn_Filtrer.TabIndex = 106
        Me.Btn_Filtrer.UseVisualStyleBackColor = True
        '
        'Txt_Recherche_Facture
        '
        Me.Txt_Recherche_Facture.Location = New System.Drawing.Point(861, 12)
        Me.Txt_Recherche_Facture.Name = "Txt_Recherche_Facture"
        Me.Txt_Recherche_Facture.Size = New System.Drawing.Size(149, 20)
        Me.Txt_Recherche_Facture.TabIndex = 109
        '
        'Txt_Recherche_Dossier
        '
        Me.Txt_Recherche_Dossier.Location = New System.Drawing.Point(737, 12)
        Me.Txt_Recherche_Dossier.Name = "Txt_Recherche_Dossier"
        Me.Txt_Recherche_Dossier.Size = New System.Drawing.Size(118, 20)
        Me.Txt_Recherche_Dossier.TabIndex = 110
        '
        'Txt_Recherche_ID
        '
        Me.Txt_Recherche_ID.Location = New System.Drawing.Point(661, 12)
        Me.Txt_Recherche_ID.Name = "Txt_Recherche_ID"
        Me.Txt_Recherche_ID.Size = New System.Drawing.Size(70, 20)
        Me.Txt_Recherche_ID.TabIndex = 111
        '
        'Frm_Logs_logiciel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1153, 537)
        Me.Controls.Add(Me.Txt_Recherche_ID)
        Me.Controls.Add(Me.Txt_Recherche_Dossier)
        Me.Controls.Add(Me.Txt_Recherche_Facture)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Txt_Recherche_DATA)
        Me.Controls.Add(Me.Btn_Filtrer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Chk_TRANS)
        Me.Controls.Add(Me.Chk_SUPP)
        Me.Controls.Add(Me.Chk_OMAJ)
        Me.Controls.Add(Me.Chk_EMAJ)
        Me.Controls.Add(Me.Chk_EM)
        Me.Controls.Add(Me.Chk_OM)
        Me.Controls.Add(Me.Btn_Actualiser)
        Me.Controls.Add(Me.DTGV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1169, 576)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 400)
        Me.Name = "Frm_Logs_logiciel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Logs logiciel"
        CType(Me.DTGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_Actualiser As Button
    Friend WithEvents DTGV As DataGridView
    Friend WithEvents Chk_OM As CheckBox
    Friend WithEvents Chk_EM As CheckBox
    Friend WithEvents Chk_EMAJ As CheckBox
    Friend WithEvents Chk_OMAJ As CheckBox
    Friend WithEvents Chk_SUPP As CheckBox
    Friend WithEvents Chk_TRANS As CheckBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DTGV_Date As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Type As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_ID As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Dossier As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Facture As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Data As DataGridViewTextBoxColumn
    Friend WithEvents Txt_Recherche_DATA As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Btn_Filtrer As Button
    Friend WithEvents Txt_Recherche_Facture As TextBox
    Friend WithEvents Txt_Recherche_Dossier As TextBox
    Friend WithEvents Txt_Recherche_ID As TextBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
End Namespace
