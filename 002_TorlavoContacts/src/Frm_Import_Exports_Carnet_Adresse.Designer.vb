<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Import_Exports_Carnet_Adresse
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
        Me.DTGV_liste_contact_rensanor = New System.Windows.Forms.DataGridView()
        Me.C_Type_Societe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_nom_societe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_entete_client = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_prenom_contact = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_adresse_client = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_cp_client = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_ville_client = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_telephone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_tel_port = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_email_client = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_adresse_ste = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_cp_ste = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_ville_ste = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_fax_client = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_compte_client_facturation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_Conditions_paiement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_Backoffice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_RefExterne = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FichierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactTORLAVOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactOutlookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lbl_etat_avancement_export = New System.Windows.Forms.Label()
        CType(Me.DTGV_liste_contact_rensanor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DTGV_liste_contact_rensanor
        '
        Me.DTGV_liste_contact_rensanor.AllowUserToAddRows = False
        Me.DTGV_liste_contact_rensanor.AllowUserToDeleteRows = False
        Me.DTGV_liste_contact_rensanor.AllowUserToResizeRows = False
        Me.DTGV_liste_contact_rensanor.BackgroundColor = System.Drawing.Color.White
        Me.DTGV_liste_contact_rensanor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DTGV_liste_contact_rensanor.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.C_Type_Societe, Me.C_nom_societe, Me.C_entete_client, Me.C_prenom_contact, Me.C_adresse_client, Me.C_cp_client, Me.C_ville_client, Me.C_telephone, Me.C_tel_port, Me.C_email_client, Me.C_adresse_ste, Me.C_cp_ste, Me.C_ville_ste, Me.C_fax_client, Me.C_compte_client_facturation, Me.C_Conditions_paiement, Me.C_Backoffice, Me.C_RefExterne})
        Me.DTGV_liste_contact_rensanor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DTGV_liste_contact_rensanor.Location = New System.Drawing.Point(0, 24)
        Me.DTGV_liste_contact_rensanor.Name = "DTGV_liste_contact_rensanor"
        Me.DTGV_liste_contact_rensanor.ReadOnly = True
        Me.DTGV_liste_contact_rensanor.RowHeadersVisible = False
        Me.DTGV_liste_contact_rensanor.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DTGV_liste_contact_rensanor.Size = New System.Drawing.Size(846, 583)
        Me.DTGV_liste_contact_rensanor.TabIndex = 63
        '
        'C_Type_Societe
        '
        Me.C_Type_Societe.HeaderText = "Type"
        Me.C_Type_Societe.Name = "C_Type_Societe"
        Me.C_Type_Societe.ReadOnly = True
        '
        'C_nom_societe
        '
        Me.C_nom_societe.HeaderText = "Société"
        Me.C_nom_societe.Name = "C_nom_societe"
        Me.C_nom_societe.ReadOnly = True
        '
        'C_entete_client
        '
        Me.C_entete_client.HeaderText = "Civilité"
        Me.C_entete_client.Name = "C_entete_client"
        Me.C_entete_client.ReadOnly = True
        '
        'C_prenom_contact
        '
        Me.C_prenom_contact.HeaderText = "Contact"
        Me.C_prenom_contact.Name = "C_prenom_contact"
        Me.C_prenom_contact.ReadOnly = True
        '
        'C_adresse_client
        '
        Me.C_adresse_client.HeaderText = "Adresse"
        Me.C_adresse_client.Name = "C_adresse_client"
        Me.C_adresse_client.ReadOnly = True
        '
        'C_cp_client
        '
        Me.C_cp_client.HeaderText = "CP"
        Me.C_cp_client.Name = "C_cp_client"
        Me.C_cp_client.ReadOnly = True
        '
        'C_ville_client
        '
        Me.C_ville_client.HeaderText = "Ville"
        Me.C_ville_client.Name = "C_ville_client"
        Me.C_ville_client.ReadOnly = True
        '
        'C_telephone
        '
        Me.C_telephone.HeaderText = "Téléphone"
        Me.C_telephone.Name = "C_telephone"
        Me.C_telephone.ReadOnly = True
        '
        'C_tel_port
        '
        Me.C_tel_port.HeaderText = "Tel Privé"
        Me.C_tel_port.Name = "C_tel_port"
        Me.C_tel_port.ReadOnly = True
        '
        'C_email_client
        '
        Me.C_email_client.HeaderText = "Email"
        Me.C_email_client.Name = "C_email_client"
        Me.C_email_client.ReadOnly = True
        '
        'C_adresse_ste
        '
        Me.C_adresse_ste.HeaderText = "Adresse Supp"
        Me.C_adresse_ste.Name = "C_adresse_ste"
        Me.C_adresse_ste.ReadOnly = True
        '
        'C_cp_ste
        '
        Me.C_cp_ste.HeaderText = "CP Supp"
        Me.C_cp_ste.Name = "C_cp_ste"
        Me.C_cp_ste.ReadOnly = True
        '
        'C_ville_ste
        '
        Me.C_ville_ste.HeaderText = "Ville Supp"
        Me.C_ville_ste.Name = "C_ville_ste"
        Me.C_ville_ste.ReadOnly = True
        '
        'C_fax_client
        '
        Me.C_fax_client.HeaderText = "Fax"
        Me.C_fax_client.Name = "C_fax_client"
        Me.C_fax_client.ReadOnly = True
        '
        'C_compte_client_facturation
        '
        Me.C_compte_client_facturation.HeaderText = "N° Compte client"
        Me.C_compte_client_facturation.Name = "C_compte_client_facturation"
        Me.C_compte_client_facturation.ReadOnly = True
        '
        'C_Conditions_paiement
        '
        Me.C_Conditions_paiement.HeaderText = "Conditions paiement"
        Me.C_Conditions_paiement.Name = "C_Conditions_paiement"
        Me.C_Conditions_paiement.ReadOnly = True
        '
        'C_Backoffice
        '
        Me.C_Backoffice.HeaderText = "Backoffice"
        Me.C_Backoffice.Name = "C_Backoffice"
        Me.C_Backoffice.ReadOnly = True
        '
        'C_RefExterne
        '
        Me.C_RefExterne.HeaderText = "RefExterne"
        Me.C_RefExterne.Name = "C_RefExterne"
        Me.C_RefExterne.ReadOnly = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FichierToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(846, 24)
        Me.MenuStrip1.TabIndex = 64
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FichierToolStripMenuItem
        '
        Me.FichierToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContactTORLAVOToolStripMenuItem, Me.ContactOutlookToolStripMenuItem, Me.ContactExcelToolStripMenuItem, Me.ToolStripMenuItem2, Me.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem, Me.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem})
        Me.FichierToolStripMenuItem.Name = "FichierToolStripMenuItem"
        Me.FichierToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.FichierToolStripMenuItem.Text = "Fichier"
        '
        'ContactTORLAVOToolStripMenuItem
        '
        Me.ContactTORLAVOToolStripMenuItem.Checked = True
        Me.ContactTORLAVOToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ContactTORLAVOToolStripMenuItem.Name = "ContactTORLAVOToolStripMenuItem"
        Me.ContactTORLAVOToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.ContactTORLAVOToolStripMenuItem.Text = "Afficher Contact TORLAVO"
        '
        'ContactOutlookToolStripMenuItem
        '
        Me.ContactOutlookToolStripMenuItem.Name = "ContactOutlookToolStripMenuItem"
        Me.ContactOutlookToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.ContactOutlookToolStripMenuItem.Text = "Afficher Contacts Outlook"
        '
        'ContactExcelToolStripMenuItem
        '
        Me.ContactExcelToolStripMenuItem.Name = "ContactExcelToolStripMenuItem"
        Me.ContactExcelToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.ContactExcelToolStripMenuItem.Text = "Afficher Contacts Excel"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(296, 6)
        '
        'ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem
        '
        Me.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem.Name = "ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem"
        Me.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem.Text = "Importer les éléments affichés dans TORLAVO"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(296, 6)
        '
        'ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem
        '
        Me.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem.Name = "ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem"
        Me.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem.Text = "Exporter les éléments affichés vers Excel"
        '
        'ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem
        '
        Me.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem.Name = "ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem"
        Me.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem.Text = "Exporter les éléments affichés vers Outlook"
        '
        'Lbl_etat_avancement_export
        '
        Me.Lbl_etat_avancement_export.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Lbl_etat_avancement_export.BackColor = System.Drawing.Color.Silver
        Me.Lbl_etat_avancement_export.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_etat_avancement_export.Location = New System.Drawing.Point(316, 295)
        Me.Lbl_etat_avancement_export.Name = "Lbl_etat_avancement_export"
        Me.Lbl_etat_avancement_export.Size = New System.Drawing.Size(234, 43)
        Me.Lbl_etat_avancement_export.TabIndex = 65
        Me.Lbl_etat_avancement_export.Text = "Traitement en cours ..."
        Me.Lbl_etat_avancement_export.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbl_etat_avancement_export.Visible = False
        '
        'Frm_Import_Exports_Carnet_Adresse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(846, 607)
        Me.Controls.Add(Me.DTGV_liste_contact_rensanor)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Lbl_etat_avancement_export)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Frm_Import_Exports_Carnet_Adresse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importation des contacts"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.DTGV_liste_contact_rensanor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DTGV_liste_contact_rensanor As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FichierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContactTORLAVOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContactOutlookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContactExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lbl_etat_avancement_export As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents C_Type_Societe As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_nom_societe As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_entete_client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_prenom_contact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_adresse_client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_cp_client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_ville_client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_telephone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_tel_port As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_email_client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_adresse_ste As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_cp_ste As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_ville_ste As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_fax_client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_compte_client_facturation As DataGridViewTextBoxColumn
    Friend WithEvents C_Conditions_paiement As DataGridViewTextBoxColumn
    Friend WithEvents C_Backoffice As DataGridViewTextBoxColumn
    Friend WithEvents C_RefExterne As DataGridViewTextBoxColumn
End Class
