Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Edition_SMS
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Edition_SMS))
        Me.txt_Body = New System.Windows.Forms.TextBox()
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Annuler = New VIBlend.WinForms.Controls.vButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DtgvChamps = New System.Windows.Forms.DataGridView()
        Me.DtgvChamps_Balise = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DtgvChamps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txt_Body
        '
        Me.txt_Body.Location = New System.Drawing.Point(20, 145)
        Me.txt_Body.Multiline = True
        Me.txt_Body.Name = "txt_Body"
        Me.txt_Body.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_Body.Size = New System.Drawing.Size(325, 260)
        Me.txt_Body.TabIndex = 13
        '
        'Btn_Valider
        '
        Me.Btn_Valider.Location = New System.Drawing.Point(122, 423)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Size = New System.Drawing.Size(100, 30)
        Me.Btn_Valider.TabIndex = 2
        Me.Btn_Valider.Text = "Valider"
        '
        'Btn_Annuler
        '
        Me.Btn_Annuler.Location = New System.Drawing.Point(253, 423)
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.Size = New System.Drawing.Size(100, 30)
        Me.Btn_Annuler.TabIndex = 3
        Me.Btn_Annuler.Text = "Annuler"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Corps"
        '
        'DtgvChamps
        '
        Me.DtgvChamps.AllowUserToAddRows = False
        Me.DtgvChamps.AllowUserToDeleteRows = False
        Me.DtgvChamps.AllowUserToOrderColumns = True
        Me.DtgvChamps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DtgvChamps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DtgvChamps_Balise})
        Me.DtgvChamps.Location = New System.Drawing.Point(25, 12)
        Me.DtgvChamps.Name = "DtgvChamps"
        Me.DtgvChamps.ReadOnly = True
        Me.DtgvChamps.RowHeadersVisible = False
        Me.DtgvChamps.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DtgvChamps.Size = New System.Drawing.Size(319, 85)
        Me.DtgvChamps.TabIndex = 56
        '
        'DtgvChamps_Balise
        '
        Me.DtgvChamps_Balise.HeaderText = "Balise"
        Me.DtgvChamps_Balise.Name = "DtgvChamps_Balise"
        Me.DtgvChamps_Balise.ReadOnly = True
        Me.DtgvChamps_Balise.Width = 315
        '
        'Frm_Edition_SMS
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(370, 465)
        Me.Controls.Add(Me.DtgvChamps)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_Annuler)
        Me.Controls.Add(Me.Btn_Valider)
        Me.Controls.Add(Me.txt_Body)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Edition_SMS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edition d'un SMS"
        CType(Me.DtgvChamps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txt_Body As TextBox
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Annuler As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label1 As Label
    Friend WithEvents DtgvChamps As DataGridView
    Friend WithEvents DtgvChamps_Balise As DataGridViewTextBoxColumn
End Class
End Namespace
