Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Input_Ajouter_Contact_RENSANOR_V2
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DTGV_Contacts = New System.Windows.Forms.DataGridView()
        Me.Btn_selectionner = New System.Windows.Forms.Button()
        Me.Btn_checked_all = New System.Windows.Forms.Button()
        Me.Btn_checked_none = New System.Windows.Forms.Button()
        Me.Lbl_Chargement_en_cours = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_Mails_Complementaires = New System.Windows.Forms.TextBox()
        Me.DTGV_Contacts_ColChk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DTGV_Contacts_Provenance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Contacts_E_mails = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Contacts_Id_Rensanor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Contacts_Contact_Extranet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Contacts_Dossier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DTGV_Contacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTGV_Contacts
        '
        Me.DTGV_Contacts.AllowUserToAddRows = False
        Me.DTGV_Contacts.AllowUserToDeleteRows = False
        Me.DTGV_Contacts.AllowUserToResizeRows = False
        Me.DTGV_Contacts.ColumnHeadersVisible = False
        Me.DTGV_Contacts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Contacts_ColChk, Me.DTGV_Contacts_Provenance, Me.DTGV_Contacts_E_mails, Me.DTGV_Contacts_Id_Rensanor, Me.DTGV_Contacts_Contact_Extranet, Me.DTGV_Contacts_Dossier})
        Me.DTGV_Contacts.Location = New System.Drawing.Point(12, 12)
        Me.DTGV_Contacts.Name = "DTGV_Contacts"
        Me.DTGV_Contacts.RowTemplate.Height = 33
        Me.DTGV_Contacts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DTGV_Contacts.Size = New System.Drawing.Size(509, 253)
        Me.DTGV_Contacts.TabIndex = 0
        '
        'Btn_selectionner
        '
        Me.Btn_selectionner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_selectionner.Location = New System.Drawing.Point(12, 394)
        Me.Btn_selectionner.Name = "Btn_selectionner"
        Me.Btn_selectionner.Size = New System.Drawing.Size(509, 56)
        Me.Btn_selectionner.TabIndex = 1
        Me.Btn_selectionner.Text = "Sélectionner ces contacts"
        Me.Btn_selectionner.UseVisualStyleBackColor = True
        '
        'Btn_checked_all
        '
        Me.Btn_checked_all.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_checked_all.Location = New System.Drawing.Point(527, 12)
        Me.Btn_checked_all.Name = "Btn_checked_all"
        Me.Btn_checked_all.Size = New System.Drawing.Size(160, 43)
        Me.Btn_checked_all.TabIndex = 2
        Me.Btn_checked_all.Text = "Tout cocher"
        Me.Btn_checked_all.UseVisualStyleBackColor = True
        '
        'Btn_checked_none
        '
        Me.Btn_checked_none.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_checked_none.Location = New System.Drawing.Point(527, 61)
        Me.Btn_checked_none.Name = "Btn_checked_none"
        Me.Btn_checked_none.Size = New System.Drawing.Size(160, 43)
        Me.Btn_checked_none.TabIndex = 3
        Me.Btn_checked_none.Text = "Tout décocher"
        Me.Btn_checked_none.UseVisualStyleBackColor = True
        '
        'Lbl_Chargement_en_cours
        '
        Me.Lbl_Chargement_en_cours.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Chargement_en_cours.AutoSize = True
        Me.Lbl_Chargement_en_cours.Location = New System.Drawing.Point(2, 353)
        Me.Lbl_Chargement_en_cours.Name = "Lbl_Chargement_en_cours"
        Me.Lbl_Chargement_en_cours.Size = New System.Drawing.Size(218, 25)
        Me.Lbl_Chargement_en_cours.TabIndex = 4
        Me.Lbl_Chargement_en_cours.Text = "Chargement en cours..."
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(522, 107)
        Me.Label1.MaximumSize = New System.Drawing.Size(170, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 25)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Mails complémentaires ?"
        '
        'Txt_Mails_Complementaires
        '
        Me.Txt_Mails_Complementaires.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Mails_Complementaires.Location = New System.Drawing.Point(527, 135)
        Me.Txt_Mails_Complementaires.Multiline = True
        Me.Txt_Mails_Complementaires.Name = "Txt_Mails_Complementaires"
        Me.Txt_Mails_Complementaires.Size = New System.Drawing.Size(157, 145)
        Me.Txt_Mails_Complementaires.TabIndex = 6
        '
        'DTGV_Contacts_ColChk
        '
        Me.DTGV_Contacts_ColChk.FillWeight = 67.18021!
        Me.DTGV_Contacts_ColChk.HeaderText = "Column1"
        Me.DTGV_Contacts_ColChk.Name = "DTGV_Contacts_ColChk"
        Me.DTGV_Contacts_ColChk.Width = 67
        '
        'DTGV_Contacts_Provenance
        '
        Me.DTGV_Contacts_Provenance.FillWeight = 378.9429!
        Me.DTGV_Contacts_Provenance.HeaderText = "Column2"
        Me.DTGV_Contacts_Provenance.Name = "DTGV_Contacts_Provenance"
        Me.DTGV_Contacts_Provenance.Width = 378
        '
        'DTGV_Contacts_E_mails
        '
        Me.DTGV_Contacts_E_mails.FillWeight = 378.9429!
        Me.DTGV_Contacts_E_mails.HeaderText = "Column3"
        Me.DTGV_Contacts_E_mails.Name = "DTGV_Contacts_E_mails"
        Me.DTGV_Contacts_E_mails.Width = 378
        '
        'DTGV_Contacts_Id_Rensanor
        '
        Me.DTGV_Contacts_Id_Rensanor.HeaderText = "DTGV_Contacts_Id_Rensanor"
        Me.DTGV_Contacts_Id_Rensanor.Name = "DTGV_Contacts_Id_Rensanor"
        Me.DTGV_Contacts_Id_Rensanor.ReadOnly = True
        Me.DTGV_Contacts_Id_Rensanor.Visible = False
        '
        'DTGV_Contacts_Contact_Extranet
        '
        Me.DTGV_Contacts_Contact_Extranet.HeaderText = "DTGV_Contacts_Contact_Extranet"
        Me.DTGV_Contacts_Contact_Extranet.Name = "DTGV_Contacts_Contact_Extranet"
        Me.DTGV_Contacts_Contact_Extranet.ReadOnly = True
        Me.DTGV_Contacts_Contact_Extranet.Visible = False
        '
        'DTGV_Contacts_Dossier
        '
        Me.DTGV_Contacts_Dossier.HeaderText = "DTGV_Contacts_Dossier"
        Me.DTGV_Contacts_Dossier.Name = "DTGV_Contacts_Dossier"
        Me.DTGV_Contacts_Dossier.ReadOnly = True
        Me.DTGV_Contacts_Dossier.Visible = False
        '
        'Input_Ajouter_Contact_RENSANOR_V2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(688, 462)
        Me.Controls.Add(Me.Txt_Mails_Complementaires)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Lbl_Chargement_en_cours)
        Me.Controls.Add(Me.Btn_checked_none)
        Me.Controls.Add(Me.Btn_checked_all)
        Me.Controls.Add(Me.Btn_selectionner)
        Me.Controls.Add(Me.DTGV_Contacts)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Input_Ajouter_Contact_RENSANOR_V2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ajouter un ou plusieurs contacts Rensanor en cours (Inter TORLAVO) ..."
        CType(Me.DTGV_Contacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DTGV_Contacts As DataGridView
    Friend WithEvents Btn_selectionner As Button
    Friend WithEvents Btn_checked_all As Button
    Friend WithEvents Btn_checked_none As Button
    Friend WithEvents Lbl_Chargement_en_cours As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Txt_Mails_Complementaires As TextBox
    Friend WithEvents DTGV_Contacts_ColChk As DataGridViewCheckBoxColumn
    Friend WithEvents DTGV_Contacts_Provenance As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Contacts_E_mails As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Contacts_Id_Rensanor As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Contacts_Contact_Extranet As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Contacts_Dossier As DataGridViewTextBoxColumn
End Class
End Namespace
