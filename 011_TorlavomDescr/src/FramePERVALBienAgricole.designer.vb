<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALBienAgricole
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
        Me.Chk_PERVAL_AG_viager_non = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Chk_Perval_AG_Occup_libre_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_AG_viager_oui = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Chk_Perval_AG_Occup_libre_oui = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Txt_PERVAL_AG_Observation = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Chk_Perval_AG_Type_BoisFutais = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Type_DomaineAgricole = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Type_BatSSTerre = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Txt_Perval_AG_Adresse_Ville = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_AG_Adresse_CP = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_AG_Adresse_complementAdresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_AG_Adresse_adresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_AG_Adresse_complement = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_AG_Adresse_numero = New System.Windows.Forms.TextBox()
        Me.Btn_PERVAL_AG_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_PERVAL_AG_Recuperer = New VIBlend.WinForms.Controls.vButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Chk_Perval_AG_Bois_boisee_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_AG_UsageHab_Non = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_boisee_Oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_AG_UsageHab_Oui = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Chk_Perval_AG_TerreAgricole_oui = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Chk_Perval_AG_TerreAgricole_non = New System.Windows.Forms.CheckBox()
        Me.Txt_Perval_AG_Nature_autre = New System.Windows.Forms.ComboBox()
        Me.Txt_Perval_AG_Nature_specialisation = New System.Windows.Forms.ComboBox()
        Me.Chk_Perval_AG_Type_TerreSSBatiment = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Type_GrandePropriete = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_AG_UsageExploit_Non = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_AG_Batiment_Surface = New System.Windows.Forms.ComboBox()
        Me.Txt_PERVAL_AG_Batiment_Specialite = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_AG_UsageExploit_Oui = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Chk_Perval_AG_Nature_lande = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_jachere = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_polyculture = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Txt_Perval_AG_Bois_Surface = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Chk_Perval_AG_Nature_etang = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_marais = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_inondable = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_friche = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_pointEau = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_irrigable = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_prairie = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_drainee = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_autre = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Nature_labourable = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Txt_Perval_AG_Droits_surface = New System.Windows.Forms.ComboBox()
        Me.Chk_Perval_AG_Droits_autre = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Droits_betterave = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Droits_laitier = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Droits_cerealier = New System.Windows.Forms.CheckBox()
        Me.Txt_Perval_AG_Droits_autre = New System.Windows.Forms.ComboBox()
        Me.Txt_Perval_AG_Bois_autre = New System.Windows.Forms.ComboBox()
        Me.Chk_Perval_AG_Bois_resineux = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_autre = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_futais = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_feuillu = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_bois = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_peuplier = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_petitbois = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_AG_Bois_taillis = New System.Windows.Forms.CheckBox()
        Me.Btn_PERVAL_AG_Imprimer = New VIBlend.WinForms.Controls.vButton()
        Me.Chk_Perval_AG_Nature_specialisation = New System.Windows.Forms.CheckBox()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chk_PERVAL_AG_viager_non
        '
        Me.Chk_PERVAL_AG_viager_non.Location = New System.Drawing.Point(8, 80)
        Me.Chk_PERVAL_AG_viager_non.Name = "Chk_PERVAL_AG_viager_non"
        Me.Chk_PERVAL_AG_viager_non.Size = New System.Drawing.Size(12, 13)
        Me.Chk_PERVAL_AG_viager_non.TabIndex = 75
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label38.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label38.Location = New System.Drawing.Point(0, 66)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(200, 40)
        Me.Label38.TabIndex = 74
        Me.Label38.Text = "Bien ou partie cédé viager ?"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_Perval_AG_Occup_libre_non
        '
        Me.Chk_Perval_AG_Occup_libre_non.Location = New System.Drawing.Point(8, 46)
        Me.Chk_Perval_AG_Occup_libre_non.Name = "Chk_Perval_AG_Occup_libre_non"
        Me.Chk_Perval_AG_Occup_libre_non.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Occup_libre_non.TabIndex = 71
        '
        'Chk_PERVAL_AG_viager_oui
        '
        Me.Chk_PERVAL_AG_viager_oui.Location = New System.Drawing.Point(37, 80)
        Me.Chk_PERVAL_AG_viager_oui.Name = "Chk_PERVAL_AG_viager_oui"
        Me.Chk_PERVAL_AG_viager_oui.Size = New System.Drawing.Size(13, 13)
        Me.Chk_PERVAL_AG_viager_oui.TabIndex = 75
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.Location = New System.Drawing.Point(0, 26)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(200, 40)
        Me.Label34.TabIndex = 70
        Me.Label34.Text = "Occupation libre ?"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_Perval_AG_Occup_libre_oui
        '
        Me.Chk_Perval_AG_Occup_libre_oui.Location = New System.Drawing.Point(37, 47)
        Me.Chk_Perval_AG_Occup_libre_oui.Name = "Chk_Perval_AG_Occup_libre_oui"
        Me.Chk_Perval_AG_Occup_libre_oui.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Occup_libre_oui.TabIndex = 72
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_AG_viager_non)
        Me.GroupBox5.Controls.Add(Me.Label38)
        Me.GroupBox5.Controls.Add(Me.Chk_Perval_AG_Occup_libre_non)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_AG_viager_oui)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.Chk_Perval_AG_Occup_libre_oui)
        Me.GroupBox5.Location = New System.Drawing.Point(416, 288)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(200, 120)
        Me.GroupBox5.TabIndex = 34
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Nature de l'occupation"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Txt_PERVAL_AG_Observation)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 720)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(944, 112)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Observations"
        '
        'Txt_PERVAL_AG_Observation
        '
        Me.Txt_PERVAL_AG_Observation.Location = New System.Drawing.Point(8, 16)
        Me.Txt_PERVAL_AG_Observation.Multiline = True
        Me.Txt_PERVAL_AG_Observation.Name = "Txt_PERVAL_AG_Observation"
        Me.Txt_PERVAL_AG_Observation.Size = New System.Drawing.Size(928, 88)
        Me.Txt_PERVAL_AG_Observation.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Chk_Perval_AG_Type_BoisFutais)
        Me.GroupBox1.Controls.Add(Me.Chk_Perval_AG_Type_DomaineAgricole)
        Me.GroupBox1.Controls.Add(Me.Chk_Perval_AG_Type_BatSSTerre)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label69)
        Me.GroupBox1.Controls.Add(Me.Txt_Perval_AG_Adresse_Ville)
        Me.GroupBox1.Controls.Add(Me.Txt_Perval_AG_Adresse_CP)
        Me.GroupBox1.Controls.Add(Me.Txt_Perval_AG_Adresse_complementAdresse)
        Me.GroupBox1.Controls.Add(Me.Txt_Perval_AG_Adresse_adresse)
        Me.GroupBox1.Controls.Add(Me.Txt_Perval_AG_Adresse_complement)
        Me.GroupBox1.Controls.Add(Me.Txt_Perval_AG_Adresse_numero)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(928, 280)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Superposition des domaines agricoles"""
        '
        'Chk_Perval_AG_Type_BoisFutais
        '
        Me.Chk_Perval_AG_Type_BoisFutais.Location = New System.Drawing.Point(472, 52)
        Me.Chk_Perval_AG_Type_BoisFutais.Name = "Chk_Perval_AG_Type_BoisFutais"
        Me.Chk_Perval_AG_Type_BoisFutais.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Type_BoisFutais.TabIndex = 57
        '
        'Chk_Perval_AG_Type_DomaineAgricole
        '
        Me.Chk_Perval_AG_Type_DomaineAgricole.Location = New System.Drawing.Point(472, 28)
        Me.Chk_Perval_AG_Type_DomaineAgricole.Name = "Chk_Perval_AG_Type_DomaineAgricole"
        Me.Chk_Perval_AG_Type_DomaineAgricole.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Type_DomaineAgricole.TabIndex = 56
        '
        'Chk_Perval_AG_Type_BatSSTerre
        '
        Me.Chk_Perval_AG_Type_BatSSTerre.Location = New System.Drawing.Point(472, 5)
        Me.Chk_Perval_AG_Type_BatSSTerre.Name = "Chk_Perval_AG_Type_BatSSTerre"
        Me.Chk_Perval_AG_Type_BatSSTerre.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Type_BatSSTerre.TabIndex = 55
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(264, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(200, 28)
        Me.Label10.TabIndex = 54
        Me.Label10.Text = "Type : Bois, Futais, taillis, ..."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(264, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 28)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Type : Batiment sans terre"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(0, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(264, 28)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "Code postal"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(528, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(384, 28)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Complément d'adresse"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(0, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 28)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Numéro"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(128, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 28)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Libellé"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label69.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label69.Location = New System.Drawing.Point(0, 120)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(256, 28)
        Me.Label69.TabIndex = 33
        Me.Label69.Text = "Lieudit"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txt_Perval_AG_Adresse_Ville
        '
        Me.Txt_Perval_AG_Adresse_Ville.Location = New System.Drawing.Point(0, 48)
        Me.Txt_Perval_AG_Adresse_Ville.Name = "Txt_Perval_AG_Adresse_Ville"
        Me.Txt_Perval_AG_Adresse_Ville.Size = New System.Drawing.Size(264, 20)
        Me.Txt_Perval_AG_Adresse_Ville.TabIndex = 17
        '
        'Txt_Perval_AG_Adresse_CP
        '
        Me.Txt_Perval_AG_Adresse_CP.Location = New System.Drawing.Point(0, 0)
        Me.Txt_Perval_AG_Adresse_CP.Name = "Txt_Perval_AG_Adresse_CP"
        Me.Txt_Perval_AG_Adresse_CP.Size = New System.Drawing.Size(128, 20)
        Me.Txt_Perval_AG_Adresse_CP.TabIndex = 16
        '
        'Txt_Perval_AG_Adresse_complementAdresse
        '
        Me.Txt_Perval_AG_Adresse_complementAdresse.Location = New System.Drawing.Point(528, 0)
        Me.Txt_Perval_AG_Adresse_complementAdresse.Name = "Txt_Perval_AG_Adresse_complementAdresse"
        Me.Txt_Perval_AG_Adresse_complementAdresse.Size = New System.Drawing.Size(384, 20)
        Me.Txt_Perval_AG_Adresse_complementAdresse.TabIndex = 13
        '
        'Txt_Perval_AG_Adresse_adresse
        '
        Me.Txt_Perval_AG_Adresse_adresse.Location = New System.Drawing.Point(0, 72)
        Me.Txt_Perval_AG_Adresse_adresse.Multiline = True
        Me.Txt_Perval_AG_Adresse_adresse.Name = "Txt_Perval_AG_Adresse_adresse"
        Me.Txt_Perval_AG_Adresse_adresse.Size = New System.Drawing.Size(816, 48)
        Me.Txt_Perval_AG_Adresse_adresse.TabIndex = 18
        '
        'Txt_Perval_AG_Adresse_complement
        '
        Me.Txt_Perval_AG_Adresse_complement.Location = New System.Drawing.Point(0, 146)
        Me.Txt_Perval_AG_Adresse_complement.Multiline = True
        Me.Txt_Perval_AG_Adresse_complement.Name = "Txt_Perval_AG_Adresse_complement"
        Me.Txt_Perval_AG_Adresse_complement.Size = New System.Drawing.Size(912, 126)
        Me.Txt_Perval_AG_Adresse_complement.TabIndex = 19
        '
        'Txt_Perval_AG_Adresse_numero
        '
        Me.Txt_Perval_AG_Adresse_numero.Location = New System.Drawing.Point(128, 0)
        Me.Txt_Perval_AG_Adresse_numero.Name = "Txt_Perval_AG_Adresse_numero"
        Me.Txt_Perval_AG_Adresse_numero.Size = New System.Drawing.Size(136, 20)
        Me.Txt_Perval_AG_Adresse_numero.TabIndex = 15
        '
        'Btn_PERVAL_AG_Valider
        '
        Me.Btn_PERVAL_AG_Valider.Location = New System.Drawing.Point(104, 839)
        Me.Btn_PERVAL_AG_Valider.Name = "Btn_PERVAL_AG_Valider"
        Me.Btn_PERVAL_AG_Valider.Size = New System.Drawing.Size(112, 24)
        Me.Btn_PERVAL_AG_Valider.Style = VIBlend.Utilities.ButtonStyle.GroupBottom
        Me.Btn_PERVAL_AG_Valider.TabIndex = 80
        Me.Btn_PERVAL_AG_Valider.Text = "Valider"
        '
        'Btn_PERVAL_AG_Recuperer
        '
        Me.Btn_PERVAL_AG_Recuperer.Location = New System.Drawing.Point(224, 839)
        Me.Btn_PERVAL_AG_Recuperer.Name = "Btn_PERVAL_AG_Recuperer"
        Me.Btn_PERVAL_AG_Recuperer.Size = New System.Drawing.Size(232, 24)
        Me.Btn_PERVAL_AG_Recuperer.Style = VIBlend.Utilities.ButtonStyle.GroupBottom
        Me.Btn_PERVAL_AG_Recuperer.TabIndex = 79
        Me.Btn_PERVAL_AG_Recuperer.Text = "Recuperer une annonce"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_boisee_non)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_AG_UsageHab_Non)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_boisee_Oui)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_AG_UsageHab_Oui)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_TerreAgricole_oui)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_TerreAgricole_non)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_AG_Nature_autre)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_specialisation)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_AG_Nature_specialisation)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Type_TerreSSBatiment)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Type_GrandePropriete)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_AG_UsageExploit_Non)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_AG_Batiment_Surface)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_AG_Batiment_Specialite)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_AG_UsageExploit_Oui)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_lande)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_jachere)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_polyculture)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_AG_Bois_Surface)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_etang)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_marais)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_inondable)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_friche)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_pointEau)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_irrigable)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_prairie)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_drainee)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_autre)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Nature_labourable)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_AG_Droits_surface)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Droits_autre)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Droits_betterave)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Droits_laitier)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Droits_cerealier)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_AG_Droits_autre)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_AG_Bois_autre)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_resineux)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_autre)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_futais)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_feuillu)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_bois)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_peuplier)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_petitbois)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_AG_Bois_taillis)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 296)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(400, 408)
        Me.GroupBox3.TabIndex = 76
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Domaine agricole"
        '
        'Chk_Perval_AG_Bois_boisee_non
        '
        Me.Chk_Perval_AG_Bois_boisee_non.Location = New System.Drawing.Point(365, 222)
        Me.Chk_Perval_AG_Bois_boisee_non.Name = "Chk_Perval_AG_Bois_boisee_non"
        Me.Chk_Perval_AG_Bois_boisee_non.Size = New System.Drawing.Size(12, 13)
        Me.Chk_Perval_AG_Bois_boisee_non.TabIndex = 137
        '
        'Chk_PERVAL_AG_UsageHab_Non
        '
        Me.Chk_PERVAL_AG_UsageHab_Non.Location = New System.Drawing.Point(365, 196)
        Me.Chk_PERVAL_AG_UsageHab_Non.Name = "Chk_PERVAL_AG_UsageHab_Non"
        Me.Chk_PERVAL_AG_UsageHab_Non.Size = New System.Drawing.Size(13, 13)
        Me.Chk_PERVAL_AG_UsageHab_Non.TabIndex = 132
        '
        'Chk_Perval_AG_Bois_boisee_Oui
        '
        Me.Chk_Perval_AG_Bois_boisee_Oui.Location = New System.Drawing.Point(389, 222)
        Me.Chk_Perval_AG_Bois_boisee_Oui.Name = "Chk_Perval_AG_Bois_boisee_Oui"
        Me.Chk_Perval_AG_Bois_boisee_Oui.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_boisee_Oui.TabIndex = 138
        '
        'Chk_PERVAL_AG_UsageHab_Oui
        '
        Me.Chk_PERVAL_AG_UsageHab_Oui.Location = New System.Drawing.Point(389, 196)
        Me.Chk_PERVAL_AG_UsageHab_Oui.Name = "Chk_PERVAL_AG_UsageHab_Oui"
        Me.Chk_PERVAL_AG_UsageHab_Oui.Size = New System.Drawing.Size(13, 13)
        Me.Chk_PERVAL_AG_UsageHab_Oui.TabIndex = 133
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label33.Location = New System.Drawing.Point(191, 209)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(208, 82)
        Me.Label33.TabIndex = 135
        Me.Label33.Text = "Le bois est il boisé ?"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label31.Location = New System.Drawing.Point(191, 170)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(208, 82)
        Me.Label31.TabIndex = 133
        Me.Label31.Text = "La terre est elle à usage d'habitation ?"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(0, 209)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(192, 82)
        Me.Label8.TabIndex = 130
        Me.Label8.Text = "Le domaine agricole est il géré directement par le propriétaire ?"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(0, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(192, 82)
        Me.Label7.TabIndex = 128
        Me.Label7.Text = "Le domaine agricole est il loué ?"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(0, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 40)
        Me.Label1.TabIndex = 126
        Me.Label1.Text = "Y a t il une terre agricole ?"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_Perval_AG_TerreAgricole_oui
        '
        Me.Chk_Perval_AG_TerreAgricole_oui.Location = New System.Drawing.Point(37, 146)
        Me.Chk_Perval_AG_TerreAgricole_oui.Name = "Chk_Perval_AG_TerreAgricole_oui"
        Me.Chk_Perval_AG_TerreAgricole_oui.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_TerreAgricole_oui.TabIndex = 141
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(0, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(192, 17)
        Me.Label9.TabIndex = 132
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_Perval_AG_TerreAgricole_non
        '
        Me.Chk_Perval_AG_TerreAgricole_non.Location = New System.Drawing.Point(8, 146)
        Me.Chk_Perval_AG_TerreAgricole_non.Name = "Chk_Perval_AG_TerreAgricole_non"
        Me.Chk_Perval_AG_TerreAgricole_non.Size = New System.Drawing.Size(12, 13)
        Me.Chk_Perval_AG_TerreAgricole_non.TabIndex = 142
        '
        'Txt_Perval_AG_Nature_autre
        '
        Me.Txt_Perval_AG_Nature_autre.Location = New System.Drawing.Point(138, 325)
        Me.Txt_Perval_AG_Nature_autre.Name = "Txt_Perval_AG_Nature_autre"
        Me.Txt_Perval_AG_Nature_autre.Size = New System.Drawing.Size(96, 21)
        Me.Txt_Perval_AG_Nature_autre.TabIndex = 125
        '
        'Txt_Perval_AG_Nature_specialisation
        '
        Me.Txt_Perval_AG_Nature_specialisation.Location = New System.Drawing.Point(191, 117)
        Me.Txt_Perval_AG_Nature_specialisation.Name = "Txt_Perval_AG_Nature_specialisation"
        Me.Txt_Perval_AG_Nature_specialisation.Size = New System.Drawing.Size(208, 21)
        Me.Txt_Perval_AG_Nature_specialisation.TabIndex = 99
        '
        'Chk_Perval_AG_Type_TerreSSBatiment
        '
        Me.Chk_Perval_AG_Type_TerreSSBatiment.Location = New System.Drawing.Point(85, 11)
        Me.Chk_Perval_AG_Type_TerreSSBatiment.Name = "Chk_Perval_AG_Type_TerreSSBatiment"
        Me.Chk_Perval_AG_Type_TerreSSBatiment.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Type_TerreSSBatiment.TabIndex = 123
        '
        'Chk_Perval_AG_Type_GrandePropriete
        '
        Me.Chk_Perval_AG_Type_GrandePropriete.Location = New System.Drawing.Point(85, 31)
        Me.Chk_Perval_AG_Type_GrandePropriete.Name = "Chk_Perval_AG_Type_GrandePropriete"
        Me.Chk_Perval_AG_Type_GrandePropriete.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Type_GrandePropriete.TabIndex = 124
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(0, 1)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(192, 40)
        Me.Label17.TabIndex = 58
        Me.Label17.Text = "Type :"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_PERVAL_AG_UsageExploit_Non
        '
        Me.Chk_PERVAL_AG_UsageExploit_Non.Location = New System.Drawing.Point(365, 276)
        Me.Chk_PERVAL_AG_UsageExploit_Non.Name = "Chk_PERVAL_AG_UsageExploit_Non"
        Me.Chk_PERVAL_AG_UsageExploit_Non.Size = New System.Drawing.Size(13, 13)
        Me.Chk_PERVAL_AG_UsageExploit_Non.TabIndex = 17
        '
        'Txt_PERVAL_AG_Batiment_Surface
        '
        Me.Txt_PERVAL_AG_Batiment_Surface.Location = New System.Drawing.Point(191, 285)
        Me.Txt_PERVAL_AG_Batiment_Surface.Name = "Txt_PERVAL_AG_Batiment_Surface"
        Me.Txt_PERVAL_AG_Batiment_Surface.Size = New System.Drawing.Size(208, 21)
        Me.Txt_PERVAL_AG_Batiment_Surface.TabIndex = 31
        '
        'Txt_PERVAL_AG_Batiment_Specialite
        '
        Me.Txt_PERVAL_AG_Batiment_Specialite.Location = New System.Drawing.Point(0, 326)
        Me.Txt_PERVAL_AG_Batiment_Specialite.Name = "Txt_PERVAL_AG_Batiment_Specialite"
        Me.Txt_PERVAL_AG_Batiment_Specialite.Size = New System.Drawing.Size(121, 21)
        Me.Txt_PERVAL_AG_Batiment_Specialite.TabIndex = 30
        '
        'Chk_PERVAL_AG_UsageExploit_Oui
        '
        Me.Chk_PERVAL_AG_UsageExploit_Oui.Location = New System.Drawing.Point(389, 276)
        Me.Chk_PERVAL_AG_UsageExploit_Oui.Name = "Chk_PERVAL_AG_UsageExploit_Oui"
        Me.Chk_PERVAL_AG_UsageExploit_Oui.Size = New System.Drawing.Size(13, 13)
        Me.Chk_PERVAL_AG_UsageExploit_Oui.TabIndex = 18
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(191, 249)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(208, 81)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Le batiment est il à usage exploitation ?"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(0, 218)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(121, 44)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "Specialisation du batiment"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_Perval_AG_Nature_lande
        '
        Me.Chk_Perval_AG_Nature_lande.Location = New System.Drawing.Point(370, 132)
        Me.Chk_Perval_AG_Nature_lande.Name = "Chk_Perval_AG_Nature_lande"
        Me.Chk_Perval_AG_Nature_lande.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_lande.TabIndex = 27
        '
        'Chk_Perval_AG_Nature_jachere
        '
        Me.Chk_Perval_AG_Nature_jachere.Location = New System.Drawing.Point(370, 113)
        Me.Chk_Perval_AG_Nature_jachere.Name = "Chk_Perval_AG_Nature_jachere"
        Me.Chk_Perval_AG_Nature_jachere.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_jachere.TabIndex = 26
        '
        'Chk_Perval_AG_Nature_polyculture
        '
        Me.Chk_Perval_AG_Nature_polyculture.Location = New System.Drawing.Point(370, 93)
        Me.Chk_Perval_AG_Nature_polyculture.Name = "Chk_Perval_AG_Nature_polyculture"
        Me.Chk_Perval_AG_Nature_polyculture.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_polyculture.TabIndex = 25
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Location = New System.Drawing.Point(273, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(127, 56)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Surface boisée (Ha)"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Txt_Perval_AG_Bois_Surface
        '
        Me.Txt_Perval_AG_Bois_Surface.Location = New System.Drawing.Point(274, 63)
        Me.Txt_Perval_AG_Bois_Surface.Name = "Txt_Perval_AG_Bois_Surface"
        Me.Txt_Perval_AG_Bois_Surface.Size = New System.Drawing.Size(126, 21)
        Me.Txt_Perval_AG_Bois_Surface.TabIndex = 32
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(0, 250)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(191, 80)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Y a t il un batiment sur le domaine agricole ?"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_Perval_AG_Nature_etang
        '
        Me.Chk_Perval_AG_Nature_etang.Location = New System.Drawing.Point(370, 28)
        Me.Chk_Perval_AG_Nature_etang.Name = "Chk_Perval_AG_Nature_etang"
        Me.Chk_Perval_AG_Nature_etang.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_etang.TabIndex = 29
        '
        'Chk_Perval_AG_Nature_marais
        '
        Me.Chk_Perval_AG_Nature_marais.Location = New System.Drawing.Point(370, 47)
        Me.Chk_Perval_AG_Nature_marais.Name = "Chk_Perval_AG_Nature_marais"
        Me.Chk_Perval_AG_Nature_marais.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_marais.TabIndex = 28
        '
        'Chk_Perval_AG_Nature_inondable
        '
        Me.Chk_Perval_AG_Nature_inondable.Location = New System.Drawing.Point(370, 66)
        Me.Chk_Perval_AG_Nature_inondable.Name = "Chk_Perval_AG_Nature_inondable"
        Me.Chk_Perval_AG_Nature_inondable.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_inondable.TabIndex = 27
        '
        'Chk_Perval_AG_Nature_friche
        '
        Me.Chk_Perval_AG_Nature_friche.Location = New System.Drawing.Point(5, 129)
        Me.Chk_Perval_AG_Nature_friche.Name = "Chk_Perval_AG_Nature_friche"
        Me.Chk_Perval_AG_Nature_friche.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_friche.TabIndex = 26
        '
        'Chk_Perval_AG_Nature_pointEau
        '
        Me.Chk_Perval_AG_Nature_pointEau.Location = New System.Drawing.Point(5, 110)
        Me.Chk_Perval_AG_Nature_pointEau.Name = "Chk_Perval_AG_Nature_pointEau"
        Me.Chk_Perval_AG_Nature_pointEau.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_pointEau.TabIndex = 25
        '
        'Chk_Perval_AG_Nature_irrigable
        '
        Me.Chk_Perval_AG_Nature_irrigable.Location = New System.Drawing.Point(5, 92)
        Me.Chk_Perval_AG_Nature_irrigable.Name = "Chk_Perval_AG_Nature_irrigable"
        Me.Chk_Perval_AG_Nature_irrigable.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_irrigable.TabIndex = 24
        '
        'Chk_Perval_AG_Nature_prairie
        '
        Me.Chk_Perval_AG_Nature_prairie.Location = New System.Drawing.Point(5, 74)
        Me.Chk_Perval_AG_Nature_prairie.Name = "Chk_Perval_AG_Nature_prairie"
        Me.Chk_Perval_AG_Nature_prairie.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_prairie.TabIndex = 23
        '
        'Chk_Perval_AG_Nature_drainee
        '
        Me.Chk_Perval_AG_Nature_drainee.Location = New System.Drawing.Point(5, 55)
        Me.Chk_Perval_AG_Nature_drainee.Name = "Chk_Perval_AG_Nature_drainee"
        Me.Chk_Perval_AG_Nature_drainee.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_drainee.TabIndex = 22
        '
        'Chk_Perval_AG_Nature_autre
        '
        Me.Chk_Perval_AG_Nature_autre.Location = New System.Drawing.Point(142, 36)
        Me.Chk_Perval_AG_Nature_autre.Name = "Chk_Perval_AG_Nature_autre"
        Me.Chk_Perval_AG_Nature_autre.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_autre.TabIndex = 20
        '
        'Chk_Perval_AG_Nature_labourable
        '
        Me.Chk_Perval_AG_Nature_labourable.Location = New System.Drawing.Point(5, 36)
        Me.Chk_Perval_AG_Nature_labourable.Name = "Chk_Perval_AG_Nature_labourable"
        Me.Chk_Perval_AG_Nature_labourable.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_labourable.TabIndex = 21
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(0, 93)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(192, 17)
        Me.Label15.TabIndex = 21
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Location = New System.Drawing.Point(0, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(192, 56)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Nature"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Txt_Perval_AG_Droits_surface
        '
        Me.Txt_Perval_AG_Droits_surface.Location = New System.Drawing.Point(274, 116)
        Me.Txt_Perval_AG_Droits_surface.Name = "Txt_Perval_AG_Droits_surface"
        Me.Txt_Perval_AG_Droits_surface.Size = New System.Drawing.Size(126, 21)
        Me.Txt_Perval_AG_Droits_surface.TabIndex = 31
        '
        'Chk_Perval_AG_Droits_autre
        '
        Me.Chk_Perval_AG_Droits_autre.Location = New System.Drawing.Point(6, 91)
        Me.Chk_Perval_AG_Droits_autre.Name = "Chk_Perval_AG_Droits_autre"
        Me.Chk_Perval_AG_Droits_autre.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Droits_autre.TabIndex = 22
        '
        'Chk_Perval_AG_Droits_betterave
        '
        Me.Chk_Perval_AG_Droits_betterave.Location = New System.Drawing.Point(6, 61)
        Me.Chk_Perval_AG_Droits_betterave.Name = "Chk_Perval_AG_Droits_betterave"
        Me.Chk_Perval_AG_Droits_betterave.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Droits_betterave.TabIndex = 20
        '
        'Chk_Perval_AG_Droits_laitier
        '
        Me.Chk_Perval_AG_Droits_laitier.Location = New System.Drawing.Point(6, 76)
        Me.Chk_Perval_AG_Droits_laitier.Name = "Chk_Perval_AG_Droits_laitier"
        Me.Chk_Perval_AG_Droits_laitier.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Droits_laitier.TabIndex = 21
        '
        'Chk_Perval_AG_Droits_cerealier
        '
        Me.Chk_Perval_AG_Droits_cerealier.Location = New System.Drawing.Point(6, 46)
        Me.Chk_Perval_AG_Droits_cerealier.Name = "Chk_Perval_AG_Droits_cerealier"
        Me.Chk_Perval_AG_Droits_cerealier.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Droits_cerealier.TabIndex = 19
        '
        'Txt_Perval_AG_Droits_autre
        '
        Me.Txt_Perval_AG_Droits_autre.Location = New System.Drawing.Point(20, 90)
        Me.Txt_Perval_AG_Droits_autre.Name = "Txt_Perval_AG_Droits_autre"
        Me.Txt_Perval_AG_Droits_autre.Size = New System.Drawing.Size(145, 21)
        Me.Txt_Perval_AG_Droits_autre.TabIndex = 18
        '
        'Txt_Perval_AG_Bois_autre
        '
        Me.Txt_Perval_AG_Bois_autre.Location = New System.Drawing.Point(64, 353)
        Me.Txt_Perval_AG_Bois_autre.Name = "Txt_Perval_AG_Bois_autre"
        Me.Txt_Perval_AG_Bois_autre.Size = New System.Drawing.Size(80, 21)
        Me.Txt_Perval_AG_Bois_autre.TabIndex = 17
        '
        'Chk_Perval_AG_Bois_resineux
        '
        Me.Chk_Perval_AG_Bois_resineux.Location = New System.Drawing.Point(6, 176)
        Me.Chk_Perval_AG_Bois_resineux.Name = "Chk_Perval_AG_Bois_resineux"
        Me.Chk_Perval_AG_Bois_resineux.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_resineux.TabIndex = 7
        '
        'Chk_Perval_AG_Bois_autre
        '
        Me.Chk_Perval_AG_Bois_autre.Location = New System.Drawing.Point(6, 357)
        Me.Chk_Perval_AG_Bois_autre.Name = "Chk_Perval_AG_Bois_autre"
        Me.Chk_Perval_AG_Bois_autre.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_autre.TabIndex = 16
        '
        'Chk_Perval_AG_Bois_futais
        '
        Me.Chk_Perval_AG_Bois_futais.Location = New System.Drawing.Point(6, 191)
        Me.Chk_Perval_AG_Bois_futais.Name = "Chk_Perval_AG_Bois_futais"
        Me.Chk_Perval_AG_Bois_futais.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_futais.TabIndex = 8
        '
        'Chk_Perval_AG_Bois_feuillu
        '
        Me.Chk_Perval_AG_Bois_feuillu.Location = New System.Drawing.Point(6, 161)
        Me.Chk_Perval_AG_Bois_feuillu.Name = "Chk_Perval_AG_Bois_feuillu"
        Me.Chk_Perval_AG_Bois_feuillu.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_feuillu.TabIndex = 6
        '
        'Chk_Perval_AG_Bois_bois
        '
        Me.Chk_Perval_AG_Bois_bois.Location = New System.Drawing.Point(6, 146)
        Me.Chk_Perval_AG_Bois_bois.Name = "Chk_Perval_AG_Bois_bois"
        Me.Chk_Perval_AG_Bois_bois.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_bois.TabIndex = 5
        '
        'Chk_Perval_AG_Bois_peuplier
        '
        Me.Chk_Perval_AG_Bois_peuplier.Location = New System.Drawing.Point(6, 131)
        Me.Chk_Perval_AG_Bois_peuplier.Name = "Chk_Perval_AG_Bois_peuplier"
        Me.Chk_Perval_AG_Bois_peuplier.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_peuplier.TabIndex = 4
        '
        'Chk_Perval_AG_Bois_petitbois
        '
        Me.Chk_Perval_AG_Bois_petitbois.Location = New System.Drawing.Point(6, 116)
        Me.Chk_Perval_AG_Bois_petitbois.Name = "Chk_Perval_AG_Bois_petitbois"
        Me.Chk_Perval_AG_Bois_petitbois.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_petitbois.TabIndex = 2
        '
        'Chk_Perval_AG_Bois_taillis
        '
        Me.Chk_Perval_AG_Bois_taillis.Location = New System.Drawing.Point(6, 101)
        Me.Chk_Perval_AG_Bois_taillis.Name = "Chk_Perval_AG_Bois_taillis"
        Me.Chk_Perval_AG_Bois_taillis.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Bois_taillis.TabIndex = 3
        '
        'Btn_PERVAL_AG_Imprimer
        '
        Me.Btn_PERVAL_AG_Imprimer.Location = New System.Drawing.Point(456, 839)
        Me.Btn_PERVAL_AG_Imprimer.Name = "Btn_PERVAL_AG_Imprimer"
        Me.Btn_PERVAL_AG_Imprimer.Size = New System.Drawing.Size(112, 24)
        Me.Btn_PERVAL_AG_Imprimer.Style = VIBlend.Utilities.ButtonStyle.GroupBottom
        Me.Btn_PERVAL_AG_Imprimer.TabIndex = 86
        Me.Btn_PERVAL_AG_Imprimer.Text = "Imprimer"
        '
        'Chk_Perval_AG_Nature_specialisation
        '
        Me.Chk_Perval_AG_Nature_specialisation.Location = New System.Drawing.Point(172, 114)
        Me.Chk_Perval_AG_Nature_specialisation.Name = "Chk_Perval_AG_Nature_specialisation"
        Me.Chk_Perval_AG_Nature_specialisation.Size = New System.Drawing.Size(13, 13)
        Me.Chk_Perval_AG_Nature_specialisation.TabIndex = 140
        '
        'FramePERVALBienAgricole
        '
        Me.AcceptButton = Me.Btn_PERVAL_AG_Valider
        Me.ClientSize = New System.Drawing.Size(944, 876)
        Me.Controls.Add(Me.Btn_PERVAL_AG_Imprimer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Btn_PERVAL_AG_Valider)
        Me.Controls.Add(Me.Btn_PERVAL_AG_Recuperer)
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "FramePERVALBienAgricole"
        Me.Text = "Descriptif Perval d'un bien agricole"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Chk_PERVAL_AG_viager_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_AG_Occup_libre_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_AG_viager_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_AG_Occup_libre_oui As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_AG_Observation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_AG_Type_BoisFutais As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Type_DomaineAgricole As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Type_BatSSTerre As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_AG_Adresse_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_AG_Adresse_CP As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_AG_Adresse_complementAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_AG_Adresse_adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_AG_Adresse_complement As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_AG_Adresse_numero As System.Windows.Forms.TextBox
    Friend WithEvents Btn_PERVAL_AG_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_PERVAL_AG_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_AG_Bois_boisee_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_AG_UsageHab_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_boisee_Oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_AG_UsageHab_Oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_AG_TerreAgricole_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_AG_TerreAgricole_non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_AG_Nature_autre As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Perval_AG_Nature_specialisation As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_AG_Type_TerreSSBatiment As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Type_GrandePropriete As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_AG_UsageExploit_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_AG_Batiment_Surface As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_AG_Batiment_Specialite As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_AG_UsageExploit_Oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_AG_Nature_lande As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_jachere As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_polyculture As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_AG_Bois_Surface As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_AG_Nature_etang As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_marais As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_inondable As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_friche As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_pointEau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_irrigable As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_prairie As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_drainee As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Nature_labourable As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_AG_Droits_surface As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_AG_Droits_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Droits_betterave As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Droits_laitier As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Droits_cerealier As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_AG_Droits_autre As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Perval_AG_Bois_autre As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_AG_Bois_resineux As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_futais As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_feuillu As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_bois As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_peuplier As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_petitbois As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_AG_Bois_taillis As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_PERVAL_AG_Imprimer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Chk_Perval_AG_Nature_specialisation As System.Windows.Forms.CheckBox
End Class
