Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Gestion_Impayes
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Gestion_Impayes))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Lbl_impayes_rouge = New System.Windows.Forms.Label()
        Me.DTGV_Gestion_Factures = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_Actualiser = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Espace_mon_compte = New VIBlend.WinForms.Controls.vButton()
        Me.Lbl_impayes_noir = New System.Windows.Forms.Label()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Lbl_pas_impayes = New System.Windows.Forms.Label()
        Me.DTGV_Gestion_Factures_Numero = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Factures_DateFacture = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Factures_Impaye = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Factures_Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Factures_CB = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DTGV_Gestion_Factures_CB_lien = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Factures_PDF = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DTGV_Gestion_Factures_PDF_lien = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pnl_factures_impayees = New System.Windows.Forms.Panel()
        Me.Pnl_licences_expiration = New System.Windows.Forms.Panel()
        Me.Lbl_licences_rouge = New System.Windows.Forms.Label()
        Me.DTGV_Gestion_Licences = New System.Windows.Forms.DataGridView()
        Me.DTGV_Gestion_Licences_Principales = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Licences_Num_Serie = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Licences_Num_Serie_All = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Licences_Modules = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Licences_MAJ_Dates_Echeance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Gestion_Licences_RenouvellerMAJ = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Btn_Espace_mon_compte2 = New VIBlend.WinForms.Controls.vButton()
        Me.BtnGestionDesLicencesComplementaires = New VIBlend.WinForms.Controls.vButton()
        CType(Me.DTGV_Gestion_Factures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_factures_impayees.SuspendLayout()
        Me.Pnl_licences_expiration.SuspendLayout()
        CType(Me.DTGV_Gestion_Licences, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_impayes_rouge
        '
        Me.Lbl_impayes_rouge.AutoSize = True
        Me.Lbl_impayes_rouge.ForeColor = System.Drawing.Color.Red
        Me.Lbl_impayes_rouge.Location = New System.Drawing.Point(3, 118)
        Me.Lbl_impayes_rouge.Name = "Lbl_impayes_rouge"
        Me.Lbl_impayes_rouge.Size = New System.Drawing.Size(199, 13)
        Me.Lbl_impayes_rouge.TabIndex = 30
        Me.Lbl_impayes_rouge.Text = "Vous avez <L> factures en impayés pour <C> €."
        '
        'DTGV_Gestion_Factures
        '
        Me.DTGV_Gestion_Factures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTGV_Gestion_Factures.BackgroundColor = System.Drawing.Color.White
        Me.DTGV_Gestion_Factures.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Bahnschrift Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(50, 5, 10, 0)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Gestion_Factures.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DTGV_Gestion_Factures.ColumnHeadersHeight = 25
        Me.DTGV_Gestion_Factures.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DTGV_Gestion_Factures.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Gestion_Factures_Numero, Me.DTGV_Gestion_Factures_DateFacture, Me.DTGV_Gestion_Factures_Impaye, Me.DTGV_Gestion_Factures_Description, Me.DTGV_Gestion_Factures_CB, Me.DTGV_Gestion_Factures_CB_lien, Me.DTGV_Gestion_Factures_PDF, Me.DTGV_Gestion_Factures_PDF_lien})
        Me.DTGV_Gestion_Factures.Location = New System.Drawing.Point(0, 139)
        Me.DTGV_Gestion_Factures.Name = "DTGV_Gestion_Factures"
        Me.DTGV_Gestion_Factures.RowHeadersVisible = False
        Me.DTGV_Gestion_Factures.Size = New System.Drawing.Size(1037, 349)
        Me.DTGV_Gestion_Factures.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.Font = New System.Drawing.Font("Bahnschrift SemiBold Condensed", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Label1.Location = New System.Drawing.Point(369, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 37)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Gestion paiements et licences"
        '
        'Btn_Actualiser
        '
        Me.Btn_Actualiser.UseVisualStyleBackColor = False
        Me.Btn_Actualiser.BackColor = System.Drawing.Color.DarkGray
        Me.Btn_Actualiser.ForeColor = System.Drawing.Color.White
        Me.Btn_Actualiser.Image = Global.Torlavo.My.Resources.Resources.Action
        Me.Btn_Actualiser.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Actualiser.Location = New System.Drawing.Point(13, 90)
        Me.Btn_Actualiser.Name = "Btn_Actualiser"
        Me.Btn_Actualiser.Size = New System.Drawing.Size(122, 22)
        Me.Btn_Actualiser.TabIndex = 3
        Me.Btn_Actualiser.Text = "      Actualiser"
        Me.Btn_Actualiser.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Espace_mon_compte
        '
        Me.Btn_Espace_mon_compte.UseVisualStyleBackColor = False
        Me.Btn_Espace_mon_compte.BackColor = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Btn_Espace_mon_compte.ForeColor = System.Drawing.Color.White
        Me.Btn_Espace_mon_compte.Image = Global.Torlavo.My.Resources.Resources.cb
        Me.Btn_Espace_mon_compte.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Espace_mon_compte.Location = New System.Drawing.Point(155, 22)
        Me.Btn_Espace_mon_compte.Name = "Btn_Espace_mon_compte"
        Me.Btn_Espace_mon_compte.Size = New System.Drawing.Size(186, 22)
        Me.Btn_Espace_mon_compte.TabIndex = 2
        Me.Btn_Espace_mon_compte.Text = "      Mon compte"
        Me.Btn_Espace_mon_compte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_impayes_noir
        '
        Me.Lbl_impayes_noir.AutoSize = True
        Me.Lbl_impayes_noir.Location = New System.Drawing.Point(207, 118)
        Me.Lbl_impayes_noir.Name = "Lbl_impayes_noir"
        Me.Lbl_impayes_noir.Size = New System.Drawing.Size(11, 13)
        Me.Lbl_impayes_noir.TabIndex = 29
        Me.Lbl_impayes_noir.Text = "/"
        '
        'DataGridViewImageColumn1
        '
        DataGridViewCellStyle2.NullValue = CType(resources.GetObject("DataGridViewCellStyle2.NullValue"), Object)
        Me.DataGridViewImageColumn1.DefaultCellStyle = DataGridViewCellStyle2
        '
        'DataGridViewImageColumn2
        '
        '
        'Lbl_pas_impayes
        '
        Me.Lbl_pas_impayes.AutoSize = True
        Me.Lbl_pas_impayes.ForeColor = System.Drawing.Color.ForestGreen
        Me.Lbl_pas_impayes.Location = New System.Drawing.Point(453, 0)
        Me.Lbl_pas_impayes.Name = "Lbl_pas_impayes"
        Me.Lbl_pas_impayes.Size = New System.Drawing.Size(101, 13)
        Me.Lbl_pas_impayes.TabIndex = 31
        Me.Lbl_pas_impayes.Text = "Aucunes impayées."
        '
        'DTGV_Gestion_Factures_Numero
        '
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Factures_Numero.DefaultCellStyle = DataGridViewCellStyle3
        Me.DTGV_Gestion_Factures_Numero.HeaderText = "N° de facture"
        Me.DTGV_Gestion_Factures_Numero.Name = "DTGV_Gestion_Factures_Numero"
        '
        'DTGV_Gestion_Factures_DateFacture
        '
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Factures_DateFacture.DefaultCellStyle = DataGridViewCellStyle4
        Me.DTGV_Gestion_Factures_DateFacture.HeaderText = "Date facture"
        Me.DTGV_Gestion_Factures_DateFacture.Name = "DTGV_Gestion_Factures_DateFacture"
        '
        'DTGV_Gestion_Factures_Impaye
        '
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Factures_Impaye.DefaultCellStyle = DataGridViewCellStyle5
        Me.DTGV_Gestion_Factures_Impaye.HeaderText = "Montant (€)"
        Me.DTGV_Gestion_Factures_Impaye.Name = "DTGV_Gestion_Factures_Impaye"
        '
        'DTGV_Gestion_Factures_Description
        '
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Factures_Description.DefaultCellStyle = DataGridViewCellStyle6
        Me.DTGV_Gestion_Factures_Description.HeaderText = "Description"
        Me.DTGV_Gestion_Factures_Description.Name = "DTGV_Gestion_Factures_Description"
        '
        'DTGV_Gestion_Factures_CB
        '
        Me.DTGV_Gestion_Factures_CB.HeaderText = "Carte bleue"
        Me.DTGV_Gestion_Factures_CB.Name = "DTGV_Gestion_Factures_CB"
        Me.DTGV_Gestion_Factures_CB.Width = 50
        '
        'DTGV_Gestion_Factures_CB_lien
        '
        Me.DTGV_Gestion_Factures_CB_lien.HeaderText = "Lien CB"
        Me.DTGV_Gestion_Factures_CB_lien.Name = "DTGV_Gestion_Factures_CB_lien"
        '
        'DTGV_Gestion_Factures_PDF
        '
        Me.DTGV_Gestion_Factures_PDF.HeaderText = "PDF"
        Me.DTGV_Gestion_Factures_PDF.Image = Global.Torlavo.My.Resources.Resources.Oxygen_Icons_File_extension_PDF_icon
        Me.DTGV_Gestion_Factures_PDF.Name = "DTGV_Gestion_Factures_PDF"
        Me.DTGV_Gestion_Factures_PDF.Width = 50
        '
        'DTGV_Gestion_Factures_PDF_lien
        '
        Me.DTGV_Gestion_Factures_PDF_lien.HeaderText = "Lien PDF"
        Me.DTGV_Gestion_Factures_PDF_lien.Name = "DTGV_Gestion_Factures_PDF_lien"
        '
        'Pnl_factures_impayees
        '
        Me.Pnl_factures_impayees.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pnl_factures_impayees.Controls.Add(Me.Lbl_pas_impayes)
        Me.Pnl_factures_impayees.Controls.Add(Me.DTGV_Gestion_Factures)
        Me.Pnl_factures_impayees.Controls.Add(Me.Btn_Actualiser)
        Me.Pnl_factures_impayees.Controls.Add(Me.Lbl_impayes_noir)
        Me.Pnl_factures_impayees.Controls.Add(Me.Btn_Espace_mon_compte)
        Me.Pnl_factures_impayees.Controls.Add(Me.Lbl_impayes_rouge)
        Me.Pnl_factures_impayees.Location = New System.Drawing.Point(2, 4)
        Me.Pnl_factures_impayees.Name = "Pnl_factures_impayees"
        Me.Pnl_factures_impayees.Size = New System.Drawing.Size(1037, 495)
        Me.Pnl_factures_impayees.TabIndex = 36
        '
        'Pnl_licences_expiration
        '
        Me.Pnl_licences_expiration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pnl_licences_expiration.Controls.Add(Me.Lbl_licences_rouge)
        Me.Pnl_licences_expiration.Controls.Add(Me.DTGV_Gestion_Licences)
        Me.Pnl_licences_expiration.Controls.Add(Me.Btn_Espace_mon_compte2)
        Me.Pnl_licences_expiration.Controls.Add(Me.BtnGestionDesLicencesComplementaires)
        Me.Pnl_licences_expiration.Location = New System.Drawing.Point(2, 499)
        Me.Pnl_licences_expiration.Name = "Pnl_licences_expiration"
        Me.Pnl_licences_expiration.Size = New System.Drawing.Size(1037, 493)
        Me.Pnl_licences_expiration.TabIndex = 37
        '
        'Lbl_licences_rouge
        '
        Me.Lbl_licences_rouge.AutoSize = True
        Me.Lbl_licences_rouge.ForeColor = System.Drawing.Color.Red
        Me.Lbl_licences_rouge.Location = New System.Drawing.Point(3, 118)
        Me.Lbl_licences_rouge.Name = "Lbl_licences_rouge"
        Me.Lbl_licences_rouge.Size = New System.Drawing.Size(180, 13)
        Me.Lbl_licences_rouge.TabIndex = 34
        Me.Lbl_licences_rouge.Text = "Vous avez <L> licences expirées."
        '
        'DTGV_Gestion_Licences
        '
        Me.DTGV_Gestion_Licences.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTGV_Gestion_Licences.BackgroundColor = System.Drawing.Color.White
        Me.DTGV_Gestion_Licences.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Bahnschrift Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(50, 5, 10, 0)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Gestion_Licences.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DTGV_Gestion_Licences.ColumnHeadersHeight = 25
        Me.DTGV_Gestion_Licences.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DTGV_Gestion_Licences.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Gestion_Licences_Principales, Me.DTGV_Gestion_Licences_Num_Serie, Me.DTGV_Gestion_Licences_Num_Serie_All, Me.DTGV_Gestion_Licences_Modules, Me.DTGV_Gestion_Licences_MAJ_Dates_Echeance, Me.DTGV_Gestion_Licences_RenouvellerMAJ})
        Me.DTGV_Gestion_Licences.Location = New System.Drawing.Point(0, 139)
        Me.DTGV_Gestion_Licences.Name = "DTGV_Gestion_Licences"
        Me.DTGV_Gestion_Licences.RowHeadersVisible = False
        Me.DTGV_Gestion_Licences.Size = New System.Drawing.Size(1037, 349)
        Me.DTGV_Gestion_Licences.TabIndex = 28
        '
        'DTGV_Gestion_Licences_Principales
        '
        Me.DTGV_Gestion_Licences_Principales.HeaderText = "Licence(s) principale(s)"
        Me.DTGV_Gestion_Licences_Principales.Name = "DTGV_Gestion_Licences_Principales"
        '
        'DTGV_Gestion_Licences_Num_Serie
        '
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Licences_Num_Serie.DefaultCellStyle = DataGridViewCellStyle8
        Me.DTGV_Gestion_Licences_Num_Serie.HeaderText = "Numéro de série"
        Me.DTGV_Gestion_Licences_Num_Serie.Name = "DTGV_Gestion_Licences_Num_Serie"
        '
        'DTGV_Gestion_Licences_Num_Serie_All
        '
        DataGridViewCellStyle9.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Licences_Num_Serie_All.DefaultCellStyle = DataGridViewCellStyle9
        Me.DTGV_Gestion_Licences_Num_Serie_All.HeaderText = "Numéro(s) de série à renouveller"
        Me.DTGV_Gestion_Licences_Num_Serie_All.Name = "DTGV_Gestion_Licences_Num_Serie_All"
        '
        'DTGV_Gestion_Licences_Modules
        '
        DataGridViewCellStyle10.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Licences_Modules.DefaultCellStyle = DataGridViewCellStyle10
        Me.DTGV_Gestion_Licences_Modules.HeaderText = "Modules couverts"
        Me.DTGV_Gestion_Licences_Modules.Name = "DTGV_Gestion_Licences_Modules"
        '
        'DTGV_Gestion_Licences_MAJ_Dates_Echeance
        '
        DataGridViewCellStyle11.Padding = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.DTGV_Gestion_Licences_MAJ_Dates_Echeance.DefaultCellStyle = DataGridViewCellStyle11
        Me.DTGV_Gestion_Licences_MAJ_Dates_Echeance.HeaderText = "MAJ - Date(s) d'échéance"
        Me.DTGV_Gestion_Licences_MAJ_Dates_Echeance.Name = "DTGV_Gestion_Licences_MAJ_Dates_Echeance"
        '
        'DTGV_Gestion_Licences_RenouvellerMAJ
        '
        Me.DTGV_Gestion_Licences_RenouvellerMAJ.HeaderText = "Renouveller la MAJ"
        Me.DTGV_Gestion_Licences_RenouvellerMAJ.Name = "DTGV_Gestion_Licences_RenouvellerMAJ"
        Me.DTGV_Gestion_Licences_RenouvellerMAJ.Width = 150
        '
        'Btn_Espace_mon_compte2
        '
        Me.Btn_Espace_mon_compte2.UseVisualStyleBackColor = False
        Me.Btn_Espace_mon_compte2.BackColor = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Btn_Espace_mon_compte2.ForeColor = System.Drawing.Color.White
        Me.Btn_Espace_mon_compte2.Image = Global.Torlavo.My.Resources.Resources.licence
        Me.Btn_Espace_mon_compte2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Espace_mon_compte2.Location = New System.Drawing.Point(155, 22)
        Me.Btn_Espace_mon_compte2.Name = "Btn_Espace_mon_compte2"
        Me.Btn_Espace_mon_compte2.Size = New System.Drawing.Size(186, 22)
        Me.Btn_Espace_mon_compte2.TabIndex = 35
        Me.Btn_Espace_mon_compte2.Text = "      Mon compte"
        Me.Btn_Espace_mon_compte2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnGestionDesLicencesComplementaires
        '
        Me.BtnGestionDesLicencesComplementaires.UseVisualStyleBackColor = False
        Me.BtnGestionDesLicencesComplementaires.BackColor = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BtnGestionDesLicencesComplementaires.ForeColor = System.Drawing.Color.White
        Me.BtnGestionDesLicencesComplementaires.Image = Global.Torlavo.My.Resources.Resources.licence
        Me.BtnGestionDesLicencesComplementaires.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnGestionDesLicencesComplementaires.Location = New System.Drawing.Point(387, 22)
        Me.BtnGestionDesLicencesComplementaires.Name = "BtnGestionDesLicencesComplementaires"
        Me.BtnGestionDesLicencesComplementaires.Size = New System.Drawing.Size(279, 22)
        Me.BtnGestionDesLicencesComplementaires.TabIndex = 30
        Me.BtnGestionDesLicencesComplementaires.Text = "      Gestion des licences complémentaires"
        Me.BtnGestionDesLicencesComplementaires.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frm_Gestion_Impayes
        '
        Me.AllowTransparency = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1041, 997)
        Me.Controls.Add(Me.Pnl_licences_expiration)
        Me.Controls.Add(Me.Pnl_factures_impayees)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Bahnschrift Light SemiCondensed", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.KeyPreview = True
        Me.Name = "Frm_Gestion_Impayes"
        Me.Text = "Gestion paiements et licences"
        CType(Me.DTGV_Gestion_Factures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_factures_impayees.ResumeLayout(False)
        Me.Pnl_factures_impayees.PerformLayout()
        Me.Pnl_licences_expiration.ResumeLayout(False)
        Me.Pnl_licences_expiration.PerformLayout()
        CType(Me.DTGV_Gestion_Licences, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Lbl_impayes_rouge As Label
    Public WithEvents DTGV_Gestion_Factures As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents Btn_Actualiser As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Espace_mon_compte As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Lbl_impayes_noir As Label
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn2 As DataGridViewImageColumn
    Friend WithEvents Lbl_pas_impayes As Label
    Friend WithEvents DTGV_Gestion_Factures_Numero As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Factures_DateFacture As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Factures_Impaye As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Factures_Description As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Factures_CB As DataGridViewImageColumn
    Friend WithEvents DTGV_Gestion_Factures_CB_lien As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Factures_PDF As DataGridViewImageColumn
    Friend WithEvents DTGV_Gestion_Factures_PDF_lien As DataGridViewTextBoxColumn
    Friend WithEvents Pnl_factures_impayees As Panel
    Friend WithEvents Pnl_licences_expiration As Panel
    Friend WithEvents Lbl_licences_rouge As Label
    Public WithEvents DTGV_Gestion_Licences As DataGridView
    Friend WithEvents DTGV_Gestion_Licences_Principales As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_Num_Serie As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_Num_Serie_All As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_Modules As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_MAJ_Dates_Echeance As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_RenouvellerMAJ As DataGridViewButtonColumn
    Friend WithEvents Btn_Espace_mon_compte2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BtnGestionDesLicencesComplementaires As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
