Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DPE_CasTest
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

    'Requise par le concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_DPE_CasTest))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Timer_Gestion_ADEME = New System.Windows.Forms.Timer(Me.components)
        Me.DTGV_CasTest = New System.Windows.Forms.DataGridView()
        Me.ChkAutoEvalEnveloppe = New System.Windows.Forms.CheckBox()
        Me.ChkAutoevaluation = New System.Windows.Forms.CheckBox()
        Me.ChkValidationFinale = New System.Windows.Forms.CheckBox()
        Me.BtnValider = New VIBlend.WinForms.Controls.vButton()
        Me.ChkCasPerso = New System.Windows.Forms.CheckBox()
        Me.DTGV_CasTest_Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_CasTest_Nom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_CasTest_Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_CasTest_Conso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_CasTest_indice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_Supprimer_logs = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Erreur_ADEME = New VIBlend.WinForms.Controls.vButton()
        Me.Txt_versionTORLAVOReponse = New System.Windows.Forms.TextBox()
        CType(Me.DTGV_CasTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer_Gestion_ADEME
        '
        '
        'DTGV_CasTest
        '
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(119, Byte), Integer))
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Black
        Me.DTGV_CasTest.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.DTGV_CasTest.BackgroundColor = System.Drawing.Color.White
        Me.DTGV_CasTest.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
        Me.DTGV_CasTest.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DTGV_CasTest.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_CasTest_Type, Me.DTGV_CasTest_Nom, Me.DTGV_CasTest_Description, Me.DTGV_CasTest_Conso, Me.DTGV_CasTest_indice})
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Arial", 9.049999!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(119, Byte), Integer))
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DTGV_CasTest.DefaultCellStyle = DataGridViewCellStyle14
        Me.DTGV_CasTest.Location = New System.Drawing.Point(4, 5)
        Me.DTGV_CasTest.Margin = New System.Windows.Forms.Padding(1)
        Me.DTGV_CasTest.Name = "DTGV_CasTest"
        Me.DTGV_CasTest.RowHeadersWidth = 30
        Me.DTGV_CasTest.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.049999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTGV_CasTest.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(119, Byte), Integer))
        Me.DTGV_CasTest.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.White
        Me.DTGV_CasTest.RowTemplate.Height = 105
        Me.DTGV_CasTest.Size = New System.Drawing.Size(851, 440)
        Me.DTGV_CasTest.TabIndex = 15
        '
        'ChkAutoEvalEnveloppe
        '
        Me.ChkAutoEvalEnveloppe.AutoSize = True
        Me.ChkAutoEvalEnveloppe.Checked = True
        Me.ChkAutoEvalEnveloppe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAutoEvalEnveloppe.ForeColor = System.Drawing.Color.SlateGray
        Me.ChkAutoEvalEnveloppe.Location = New System.Drawing.Point(886, 131)
        Me.ChkAutoEvalEnveloppe.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkAutoEvalEnveloppe.Name = "ChkAutoEvalEnveloppe"
        Me.ChkAutoEvalEnveloppe.Size = New System.Drawing.Size(132, 30)
        Me.ChkAutoEvalEnveloppe.TabIndex = 16
        Me.ChkAutoEvalEnveloppe.Text = "Auto-Eval Enveloppe"
        Me.ChkAutoEvalEnveloppe.UseVisualStyleBackColor = True
        '
        'ChkAutoevaluation
        '
        Me.ChkAutoevaluation.AutoSize = True
        Me.ChkAutoevaluation.Checked = True
        Me.ChkAutoevaluation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAutoevaluation.ForeColor = System.Drawing.Color.SlateGray
        Me.ChkAutoevaluation.Location = New System.Drawing.Point(886, 99)
        Me.ChkAutoevaluation.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkAutoevaluation.Name = "ChkAutoevaluation"
        Me.ChkAutoevaluation.Size = New System.Drawing.Size(123, 30)
        Me.ChkAutoevaluation.TabIndex = 17
        Me.ChkAutoevaluation.Text = "Auto-évaluation"
        Me.ChkAutoevaluation.UseVisualStyleBackColor = True
        '
        'ChkValidationFinale
        '
        Me.ChkValidationFinale.AutoSize = True
        Me.ChkValidationFinale.Checked = True
        Me.ChkValidationFinale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkValidationFinale.ForeColor = System.Drawing.Color.SlateGray
        Me.ChkValidationFinale.Location = New System.Drawing.Point(886, 67)
        Me.ChkValidationFinale.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkValidationFinale.Name = "ChkValidationFinale"
        Me.ChkValidationFinale.Size = New System.Drawing.Size(150, 30)
        Me.ChkValidationFinale.TabIndex = 18
        Me.ChkValidationFinale.Text = "Validation de Finale"
        Me.ChkValidationFinale.UseVisualStyleBackColor = True
        '
        'BtnValider
        '
        Me.BtnValider.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnValider.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnValider.Image = CType(resources.GetObject("BtnValider.Image"), System.Drawing.Image)
        Me.BtnValider.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnValider.Location = New System.Drawing.Point(886, 3)
        Me.BtnValider.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnValider.Name = "BtnValider"
        Me.BtnValider.Size = New System.Drawing.Size(151, 24)
        Me.BtnValider.Style = VIBlend.Utilities.Style.Office
        Me.BtnValider.TabIndex = 20
        Me.BtnValider.Text = "Supp temporaire"
        Me.BtnValider.UseVisualStyleBackColor = False
        '
        'ChkCasPerso
        '
        Me.ChkCasPerso.AutoSize = True
        Me.ChkCasPerso.Checked = True
        Me.ChkCasPerso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkCasPerso.ForeColor = System.Drawing.Color.SlateGray
        Me.ChkCasPerso.Location = New System.Drawing.Point(886, 35)
        Me.ChkCasPerso.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkCasPerso.Name = "ChkCasPerso"
        Me.ChkCasPerso.Size = New System.Drawing.Size(108, 30)
        Me.ChkCasPerso.TabIndex = 21
        Me.ChkCasPerso.Text = "Cas Perso."
        Me.ChkCasPerso.UseVisualStyleBackColor = True
        '
        'DTGV_CasTest_Type
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Arial", 8.049999!)
        Me.DTGV_CasTest_Type.DefaultCellStyle = DataGridViewCellStyle15
        Me.DTGV_CasTest_Type.HeaderText = "Type"
        Me.DTGV_CasTest_Type.Name = "DTGV_CasTest_Type"
        Me.DTGV_CasTest_Type.ReadOnly = True
        '
        'DTGV_CasTest_Nom
        '
        Me.DTGV_CasTest_Nom.HeaderText = "Nom"
        Me.DTGV_CasTest_Nom.Name = "DTGV_CasTest_Nom"
        Me.DTGV_CasTest_Nom.ReadOnly = True
        '
        'DTGV_CasTest_Description
        '
        Me.DTGV_CasTest_Description.HeaderText = "Description"
        Me.DTGV_CasTest_Description.Name = "DTGV_CasTest_Description"
        Me.DTGV_CasTest_Description.ReadOnly = True
        '
        'DTGV_CasTest_Conso
        '
        Me.DTGV_CasTest_Conso.HeaderText = "Conso"
        Me.DTGV_CasTest_Conso.Name = "DTGV_CasTest_Conso"
        Me.DTGV_CasTest_Conso.ReadOnly = True
        '
        'DTGV_CasTest_indice
        '
        Me.DTGV_CasTest_indice.HeaderText = "Indice Carbone"
        Me.DTGV_CasTest_indice.Name = "DTGV_CasTest_indice"
        Me.DTGV_CasTest_indice.ReadOnly = True
        '
        'Btn_Supprimer_logs
        '
        Me.Btn_Supprimer_logs.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Supprimer_logs.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Supprimer_logs.Image = CType(resources.GetObject("Btn_Supprimer_logs.Image"), System.Drawing.Image)
        Me.Btn_Supprimer_logs.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Supprimer_logs.Location = New System.Drawing.Point(4, 464)
        Me.Btn_Supprimer_logs.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Supprimer_logs.Name = "Btn_Supprimer_logs"
        Me.Btn_Supprimer_logs.Size = New System.Drawing.Size(189, 30)
        Me.Btn_Supprimer_logs.Style = VIBlend.Utilities.Style.Office
        Me.Btn_Supprimer_logs.TabIndex = 22
        Me.Btn_Supprimer_logs.Text = "Raz Requêtes des logs envoyés"
        Me.Btn_Supprimer_logs.UseVisualStyleBackColor = False
        '
        'Btn_Erreur_ADEME
        '
        Me.Btn_Erreur_ADEME.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Erreur_ADEME.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Erreur_ADEME.Image = CType(resources.GetObject("Btn_Erreur_ADEME.Image"), System.Drawing.Image)
        Me.Btn_Erreur_ADEME.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Erreur_ADEME.Location = New System.Drawing.Point(197, 464)
        Me.Btn_Erreur_ADEME.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Erreur_ADEME.Name = "Btn_Erreur_ADEME"
        Me.Btn_Erreur_ADEME.Size = New System.Drawing.Size(189, 30)
        Me.Btn_Erreur_ADEME.Style = VIBlend.Utilities.Style.Office
        Me.Btn_Erreur_ADEME.TabIndex = 23
        Me.Btn_Erreur_ADEME.Text = "Recharger envoi ADEME"
        Me.Btn_Erreur_ADEME.UseVisualStyleBackColor = False
        '
        'Txt_versionTORLAVOReponse
        '
        Me.Txt_versionTORLAVOReponse.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_versionTORLAVOReponse.Location = New System.Drawing.Point(409, 530)
        Me.Txt_versionTORLAVOReponse.Name = "Txt_versionTORLAVOReponse"
        Me.Txt_versionTORLAVOReponse.Size = New System.Drawing.Size(44, 20)
        Me.Txt_versionTORLAVOReponse.TabIndex = 24
        '
        'Frm_DPE_CasTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1059, 567)
        Me.Controls.Add(Me.Txt_versionTORLAVOReponse)
        Me.Controls.Add(Me.Btn_Erreur_ADEME)
        Me.Controls.Add(Me.Btn_Supprimer_logs)
        Me.Controls.Add(Me.ChkCasPerso)
        Me.Controls.Add(Me.BtnValider)
        Me.Controls.Add(Me.ChkValidationFinale)
        Me.Controls.Add(Me.ChkAutoevaluation)
        Me.Controls.Add(Me.ChkAutoEvalEnveloppe)
        Me.Controls.Add(Me.DTGV_CasTest)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Frm_DPE_CasTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cas test"
        CType(Me.DTGV_CasTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DTGV_CasTest As DataGridView
    Friend WithEvents ChkAutoEvalEnveloppe As CheckBox
    Friend WithEvents ChkAutoevaluation As CheckBox
    Friend WithEvents ChkValidationFinale As CheckBox
    Friend WithEvents BtnValider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ChkCasPerso As CheckBox
    Friend WithEvents DTGV_CasTest_Type As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_CasTest_Nom As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_CasTest_Description As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_CasTest_Conso As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_CasTest_indice As DataGridViewTextBoxColumn
    Friend WithEvents Btn_Supprimer_logs As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Erreur_ADEME As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_versionTORLAVOReponse As TextBox
    Friend WithEvents Timer_Gestion_ADEME As Timer
End Class
End Namespace
