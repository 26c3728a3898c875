<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALImmeuble
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur de formulaires Windows
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_I_viager_non = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_I_Libre_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_viager_oui = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_I_Libre_oui = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_I_Usage_MultiPro = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Habitation = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Commerce = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Atelier = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Cinema = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Admin = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Medical = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Autre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Mixte = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Hotel = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Pro = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Parking = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Txt_PERVAL_I_Observation = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Txt_PERVAL_I_Nbre_NivSS1 = New System.Windows.Forms.ComboBox()
        Me.Txt_PERVAL_I_Nbre_NivE1 = New System.Windows.Forms.ComboBox()
        Me.Txt_PERVAL_I_Nbre_logement = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_A_composition_ChauffageCentral = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_I_Nbre_NivSS2 = New System.Windows.Forms.ComboBox()
        Me.lbl435531 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_I_Nbre_NivE2 = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_I_composition_Stationnement = New System.Windows.Forms.CheckBox()
        Me.lbl_ddd = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_I_composition_Ascenseur = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_I_Nbre_bat = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Txt_Perval_I_Adresse_Ville = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_I_Adresse_CP = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_I_Adresse_complementAdresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_I_Adresse_adresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_I_Adresse_complement = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_I_Adresse_numero = New System.Windows.Forms.TextBox()
        Me.Btn_PERVAL_I_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_PERVAL_I_Recuperer = New VIBlend.WinForms.Controls.vButton()
        Me.Txt_PERVAL_I_Surface_Terrain = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_I_Surface_BatieSol = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_I_Surface_Locaux = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_I_composition_Stationnement = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_I_achevement_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_VenteEtatFuture_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_achevement_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_VenteEtatFuture_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_avant_1850 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_1914 = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_I_annee_construction = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_I_annee_1850 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_2011 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_1981 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_1948 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_1970 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_1992 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_annee_2001 = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_I_Usage_Autre = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_I_Usage_Usine = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Bureau = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_Usage_Residence = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_I_PremiereVente_non = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_I_PremiereVente_oui = New System.Windows.Forms.CheckBox()
        Me.Btn_PERVAL_I_Imprimer = New VIBlend.WinForms.Controls.vButton()
        Me.Txt_PERVAL_I_Nbre_locauxActivite = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.MediumAquamarine
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_I_viager_non)
        Me.GroupBox6.Controls.Add(Me.Label38)
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_I_Libre_non)
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_I_viager_oui)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_I_Libre_oui)
        Me.GroupBox6.Location = New System.Drawing.Point(422, 456)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(702, 70)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        '
        'Chk_PERVAL_I_viager_non
        '
        Me.Chk_PERVAL_I_viager_non.AutoSize = True
        Me.Chk_PERVAL_I_viager_non.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_viager_non.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_viager_non.Location = New System.Drawing.Point(304, 32)
        Me.Chk_PERVAL_I_viager_non.Name = "Chk_PERVAL_I_viager_non"
        Me.Chk_PERVAL_I_viager_non.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_viager_non.TabIndex = 41
        Me.Chk_PERVAL_I_viager_non.Text = "non"
        Me.Chk_PERVAL_I_viager_non.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(304, 15)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(40, 13)
        Me.Label38.TabIndex = 45
        Me.Label38.Text = "Viager"
        '
        'Chk_PERVAL_I_Libre_non
        '
        Me.Chk_PERVAL_I_Libre_non.AutoSize = True
        Me.Chk_PERVAL_I_Libre_non.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Libre_non.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Libre_non.Location = New System.Drawing.Point(62, 35)
        Me.Chk_PERVAL_I_Libre_non.Name = "Chk_PERVAL_I_Libre_non"
        Me.Chk_PERVAL_I_Libre_non.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_Libre_non.TabIndex = 40
        Me.Chk_PERVAL_I_Libre_non.Text = "non"
        Me.Chk_PERVAL_I_Libre_non.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_viager_oui
        '
        Me.Chk_PERVAL_I_viager_oui.AutoSize = True
        Me.Chk_PERVAL_I_viager_oui.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_viager_oui.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_viager_oui.Location = New System.Drawing.Point(304, 46)
        Me.Chk_PERVAL_I_viager_oui.Name = "Chk_PERVAL_I_viager_oui"
        Me.Chk_PERVAL_I_viager_oui.Size = New System.Drawing.Size(40, 20)
        Me.Chk_PERVAL_I_viager_oui.TabIndex = 39
        Me.Chk_PERVAL_I_viager_oui.Text = "oui"
        Me.Chk_PERVAL_I_viager_oui.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(27, 19)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(129, 13)
        Me.Label34.TabIndex = 46
        Me.Label34.Text = "Occupation des locaux"
        '
        'Chk_PERVAL_I_Libre_oui
        '
        Me.Chk_PERVAL_I_Libre_oui.AutoSize = True
        Me.Chk_PERVAL_I_Libre_oui.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Libre_oui.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Libre_oui.Location = New System.Drawing.Point(62, 46)
        Me.Chk_PERVAL_I_Libre_oui.Name = "Chk_PERVAL_I_Libre_oui"
        Me.Chk_PERVAL_I_Libre_oui.Size = New System.Drawing.Size(40, 20)
        Me.Chk_PERVAL_I_Libre_oui.TabIndex = 38
        Me.Chk_PERVAL_I_Libre_oui.Text = "oui"
        Me.Chk_PERVAL_I_Libre_oui.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.MediumAquamarine
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_MultiPro)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Habitation)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Commerce)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Atelier)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Cinema)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Admin)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Medical)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Autre)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Mixte)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Hotel)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Pro)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_I_Usage_Parking)
        Me.GroupBox5.Location = New System.Drawing.Point(419, 306)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(705, 141)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        '
        'Chk_PERVAL_I_Usage_MultiPro
        '
        Me.Chk_PERVAL_I_Usage_MultiPro.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_MultiPro.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_MultiPro.Location = New System.Drawing.Point(404, 107)
        Me.Chk_PERVAL_I_Usage_MultiPro.Name = "Chk_PERVAL_I_Usage_MultiPro"
        Me.Chk_PERVAL_I_Usage_MultiPro.Size = New System.Drawing.Size(145, 20)
        Me.Chk_PERVAL_I_Usage_MultiPro.TabIndex = 49
        Me.Chk_PERVAL_I_Usage_MultiPro.Text = "Occupant usages Multiples"
        Me.Chk_PERVAL_I_Usage_MultiPro.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Habitation
        '
        Me.Chk_PERVAL_I_Usage_Habitation.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Habitation.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Habitation.Location = New System.Drawing.Point(404, 21)
        Me.Chk_PERVAL_I_Usage_Habitation.Name = "Chk_PERVAL_I_Usage_Habitation"
        Me.Chk_PERVAL_I_Usage_Habitation.Size = New System.Drawing.Size(123, 20)
        Me.Chk_PERVAL_I_Usage_Habitation.TabIndex = 48
        Me.Chk_PERVAL_I_Usage_Habitation.Text = "Habitation"
        Me.Chk_PERVAL_I_Usage_Habitation.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Commerce
        '
        Me.Chk_PERVAL_I_Usage_Commerce.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Commerce.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Commerce.Location = New System.Drawing.Point(389, 61)
        Me.Chk_PERVAL_I_Usage_Commerce.Name = "Chk_PERVAL_I_Usage_Commerce"
        Me.Chk_PERVAL_I_Usage_Commerce.Size = New System.Drawing.Size(300, 40)
        Me.Chk_PERVAL_I_Usage_Commerce.TabIndex = 50
        Me.Chk_PERVAL_I_Usage_Commerce.Text = "Commerce de Détail/ magasins de proximité / centres commerciaux"
        Me.Chk_PERVAL_I_Usage_Commerce.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Atelier
        '
        Me.Chk_PERVAL_I_Usage_Atelier.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Atelier.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Atelier.Location = New System.Drawing.Point(181, 92)
        Me.Chk_PERVAL_I_Usage_Atelier.Name = "Chk_PERVAL_I_Usage_Atelier"
        Me.Chk_PERVAL_I_Usage_Atelier.Size = New System.Drawing.Size(177, 20)
        Me.Chk_PERVAL_I_Usage_Atelier.TabIndex = 54
        Me.Chk_PERVAL_I_Usage_Atelier.Text = "Atelier"
        Me.Chk_PERVAL_I_Usage_Atelier.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Cinema
        '
        Me.Chk_PERVAL_I_Usage_Cinema.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Cinema.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Cinema.Location = New System.Drawing.Point(20, 106)
        Me.Chk_PERVAL_I_Usage_Cinema.Name = "Chk_PERVAL_I_Usage_Cinema"
        Me.Chk_PERVAL_I_Usage_Cinema.Size = New System.Drawing.Size(135, 20)
        Me.Chk_PERVAL_I_Usage_Cinema.TabIndex = 47
        Me.Chk_PERVAL_I_Usage_Cinema.Text = "Cinéma/spectacle"
        Me.Chk_PERVAL_I_Usage_Cinema.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Admin
        '
        Me.Chk_PERVAL_I_Usage_Admin.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Admin.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Admin.Location = New System.Drawing.Point(20, 20)
        Me.Chk_PERVAL_I_Usage_Admin.Name = "Chk_PERVAL_I_Usage_Admin"
        Me.Chk_PERVAL_I_Usage_Admin.Size = New System.Drawing.Size(127, 20)
        Me.Chk_PERVAL_I_Usage_Admin.TabIndex = 42
        Me.Chk_PERVAL_I_Usage_Admin.Text = "Service Public"
        Me.Chk_PERVAL_I_Usage_Admin.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Medical
        '
        Me.Chk_PERVAL_I_Usage_Medical.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Medical.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Medical.Location = New System.Drawing.Point(20, 45)
        Me.Chk_PERVAL_I_Usage_Medical.Name = "Chk_PERVAL_I_Usage_Medical"
        Me.Chk_PERVAL_I_Usage_Medical.Size = New System.Drawing.Size(135, 50)
        Me.Chk_PERVAL_I_Usage_Medical.TabIndex = 43
        Me.Chk_PERVAL_I_Usage_Medical.Text = "Occupant Activité de santé"
        Me.Chk_PERVAL_I_Usage_Medical.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Autre
        '
        Me.Chk_PERVAL_I_Usage_Autre.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Autre.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Autre.Location = New System.Drawing.Point(20, 112)
        Me.Chk_PERVAL_I_Usage_Autre.Name = "Chk_PERVAL_I_Usage_Autre"
        Me.Chk_PERVAL_I_Usage_Autre.Size = New System.Drawing.Size(135, 20)
        Me.Chk_PERVAL_I_Usage_Autre.TabIndex = 46
        Me.Chk_PERVAL_I_Usage_Autre.Text = "Autre"
        Me.Chk_PERVAL_I_Usage_Autre.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Mixte
        '
        Me.Chk_PERVAL_I_Usage_Mixte.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Mixte.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Mixte.Location = New System.Drawing.Point(20, 92)
        Me.Chk_PERVAL_I_Usage_Mixte.Name = "Chk_PERVAL_I_Usage_Mixte"
        Me.Chk_PERVAL_I_Usage_Mixte.Size = New System.Drawing.Size(135, 20)
        Me.Chk_PERVAL_I_Usage_Mixte.TabIndex = 45
        Me.Chk_PERVAL_I_Usage_Mixte.Text = "Mixte"
        Me.Chk_PERVAL_I_Usage_Mixte.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Hotel
        '
        Me.Chk_PERVAL_I_Usage_Hotel.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Hotel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Hotel.Location = New System.Drawing.Point(20, 71)
        Me.Chk_PERVAL_I_Usage_Hotel.Name = "Chk_PERVAL_I_Usage_Hotel"
        Me.Chk_PERVAL_I_Usage_Hotel.Size = New System.Drawing.Size(135, 20)
        Me.Chk_PERVAL_I_Usage_Hotel.TabIndex = 41
        Me.Chk_PERVAL_I_Usage_Hotel.Text = "Hotel/Résidence"
        Me.Chk_PERVAL_I_Usage_Hotel.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Pro
        '
        Me.Chk_PERVAL_I_Usage_Pro.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Pro.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Pro.Location = New System.Drawing.Point(181, 26)
        Me.Chk_PERVAL_I_Usage_Pro.Name = "Chk_PERVAL_I_Usage_Pro"
        Me.Chk_PERVAL_I_Usage_Pro.Size = New System.Drawing.Size(217, 60)
        Me.Chk_PERVAL_I_Usage_Pro.TabIndex = 52
        Me.Chk_PERVAL_I_Usage_Pro.Text = "Occupant exclusivement des industriels (Usine, Fabrique, Atelier, Loc. industriels" &
    ", Rest. en libre-service)"
        Me.Chk_PERVAL_I_Usage_Pro.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Parking
        '
        Me.Chk_PERVAL_I_Usage_Parking.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Parking.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Parking.Location = New System.Drawing.Point(169, 111)
        Me.Chk_PERVAL_I_Usage_Parking.Name = "Chk_PERVAL_I_Usage_Parking"
        Me.Chk_PERVAL_I_Usage_Parking.Size = New System.Drawing.Size(229, 20)
        Me.Chk_PERVAL_I_Usage_Parking.TabIndex = 44
        Me.Chk_PERVAL_I_Usage_Parking.Text = "Parking"
        Me.Chk_PERVAL_I_Usage_Parking.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.MediumAquamarine
        Me.GroupBox2.Controls.Add(Me.Txt_PERVAL_I_Observation)
        Me.GroupBox2.Location = New System.Drawing.Point(423, 587)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(702, 103)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        '
        'Txt_PERVAL_I_Observation
        '
        Me.Txt_PERVAL_I_Observation.Location = New System.Drawing.Point(54, 16)
        Me.Txt_PERVAL_I_Observation.Multiline = True
        Me.Txt_PERVAL_I_Observation.Name = "Txt_PERVAL_I_Observation"
        Me.Txt_PERVAL_I_Observation.Size = New System.Drawing.Size(623, 75)
        Me.Txt_PERVAL_I_Observation.TabIndex = 47
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.MediumAquamarine
        Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_I_Nbre_NivSS1)
        Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_I_Nbre_NivE1)
        Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_I_Nbre_logement)
        Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_A_composition_ChauffageCentral)
        Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_I_Nbre_NivSS2)
        Me.GroupBox1.Controls.Add(Me.lbl435531)
        Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_I_Nbre_NivE2)
        Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_I_composition_Stationnement)
        Me.GroupBox1.Controls.Add(Me.lbl_ddd)
        Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_I_composition_Ascenseur)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_I_Nbre_bat)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(419, 95)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(705, 200)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'Txt_PERVAL_I_Nbre_NivSS1
        '
        Me.Txt_PERVAL_I_Nbre_NivSS1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Nbre_NivSS1.FormattingEnabled = True
        Me.Txt_PERVAL_I_Nbre_NivSS1.Items.AddRange(New Object() {"aucun", "1", "2", "3", "4", "5", "6"})
        Me.Txt_PERVAL_I_Nbre_NivSS1.Location = New System.Drawing.Point(260, 116)
        Me.Txt_PERVAL_I_Nbre_NivSS1.Name = "Txt_PERVAL_I_Nbre_NivSS1"
        Me.Txt_PERVAL_I_Nbre_NivSS1.Size = New System.Drawing.Size(52, 21)
        Me.Txt_PERVAL_I_Nbre_NivSS1.TabIndex = 51
        Me.Txt_PERVAL_I_Nbre_NivSS1.Text = "aucun"
        '
        'Txt_PERVAL_I_Nbre_NivE1
        '
        Me.Txt_PERVAL_I_Nbre_NivE1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Nbre_NivE1.FormattingEnabled = True
        Me.Txt_PERVAL_I_Nbre_NivE1.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30", "35", "40", "45", "50", "60", ">60"})
        Me.Txt_PERVAL_I_Nbre_NivE1.Location = New System.Drawing.Point(260, 77)
        Me.Txt_PERVAL_I_Nbre_NivE1.Name = "Txt_PERVAL_I_Nbre_NivE1"
        Me.Txt_PERVAL_I_Nbre_NivE1.Size = New System.Drawing.Size(52, 21)
        Me.Txt_PERVAL_I_Nbre_NivE1.TabIndex = 50
        Me.Txt_PERVAL_I_Nbre_NivE1.Text = "1"
        '
        'Txt_PERVAL_I_Nbre_logement
        '
        Me.Txt_PERVAL_I_Nbre_logement.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Nbre_logement.FormattingEnabled = True
        Me.Txt_PERVAL_I_Nbre_logement.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30", "35", "40", "45", "50", "60", "80", ">100"})
        Me.Txt_PERVAL_I_Nbre_logement.Location = New System.Drawing.Point(432, 13)
        Me.Txt_PERVAL_I_Nbre_logement.Name = "Txt_PERVAL_I_Nbre_logement"
        Me.Txt_PERVAL_I_Nbre_logement.Size = New System.Drawing.Size(81, 21)
        Me.Txt_PERVAL_I_Nbre_logement.TabIndex = 49
        Me.Txt_PERVAL_I_Nbre_logement.Text = "1"
        '
        'Chk_PERVAL_A_composition_ChauffageCentral
        '
        Me.Chk_PERVAL_A_composition_ChauffageCentral.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_A_composition_ChauffageCentral.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_A_composition_ChauffageCentral.Location = New System.Drawing.Point(422, 168)
        Me.Chk_PERVAL_A_composition_ChauffageCentral.Name = "Chk_PERVAL_A_composition_ChauffageCentral"
        Me.Chk_PERVAL_A_composition_ChauffageCentral.Size = New System.Drawing.Size(240, 20)
        Me.Chk_PERVAL_A_composition_ChauffageCentral.TabIndex = 53
        Me.Chk_PERVAL_A_composition_ChauffageCentral.Text = "Chauffage Central"
        Me.Chk_PERVAL_A_composition_ChauffageCentral.UseVisualStyleBackColor = False
        '
        'Txt_PERVAL_I_Nbre_NivSS2
        '
        Me.Txt_PERVAL_I_Nbre_NivSS2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Nbre_NivSS2.FormattingEnabled = True
        Me.Txt_PERVAL_I_Nbre_NivSS2.Items.AddRange(New Object() {"aucun", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30", "35", "40", "45", "50", "60", ">60"})
        Me.Txt_PERVAL_I_Nbre_NivSS2.Location = New System.Drawing.Point(260, 128)
        Me.Txt_PERVAL_I_Nbre_NivSS2.Name = "Txt_PERVAL_I_Nbre_NivSS2"
        Me.Txt_PERVAL_I_Nbre_NivSS2.Size = New System.Drawing.Size(52, 21)
        Me.Txt_PERVAL_I_Nbre_NivSS2.TabIndex = 48
        '
        'lbl435531
        '
        Me.lbl435531.AutoSize = True
        Me.lbl435531.BackColor = System.Drawing.Color.MediumAquamarine
        Me.lbl435531.ForeColor = System.Drawing.Color.White
        Me.lbl435531.Location = New System.Drawing.Point(265, 175)
        Me.lbl435531.Name = "lbl435531"
        Me.lbl435531.Size = New System.Drawing.Size(44, 13)
        Me.lbl435531.TabIndex = 52
        Me.lbl435531.Text = "Label1"
        '
        'Txt_PERVAL_I_Nbre_NivE2
        '
        Me.Txt_PERVAL_I_Nbre_NivE2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Nbre_NivE2.FormattingEnabled = True
        Me.Txt_PERVAL_I_Nbre_NivE2.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30", "35", "40", "45", "50", "60", ">60"})
        Me.Txt_PERVAL_I_Nbre_NivE2.Location = New System.Drawing.Point(260, 89)
        Me.Txt_PERVAL_I_Nbre_NivE2.Name = "Txt_PERVAL_I_Nbre_NivE2"
        Me.Txt_PERVAL_I_Nbre_NivE2.Size = New System.Drawing.Size(52, 21)
        Me.Txt_PERVAL_I_Nbre_NivE2.TabIndex = 47
        '
        'Chk_PERVAL_I_composition_Stationnement
        '
        Me.Chk_PERVAL_I_composition_Stationnement.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_composition_Stationnement.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_composition_Stationnement.Location = New System.Drawing.Point(432, 153)
        Me.Chk_PERVAL_I_composition_Stationnement.Name = "Chk_PERVAL_I_composition_Stationnement"
        Me.Chk_PERVAL_I_composition_Stationnement.Size = New System.Drawing.Size(260, 20)
        Me.Chk_PERVAL_I_composition_Stationnement.TabIndex = 51
        Me.Chk_PERVAL_I_composition_Stationnement.Text = "Stationnement intégré au  Batiment"
        Me.Chk_PERVAL_I_composition_Stationnement.UseVisualStyleBackColor = False
        '
        'lbl_ddd
        '
        Me.lbl_ddd.AutoSize = True
        Me.lbl_ddd.BackColor = System.Drawing.Color.MediumAquamarine
        Me.lbl_ddd.ForeColor = System.Drawing.Color.White
        Me.lbl_ddd.Location = New System.Drawing.Point(291, 16)
        Me.lbl_ddd.Name = "lbl_ddd"
        Me.lbl_ddd.Size = New System.Drawing.Size(127, 13)
        Me.lbl_ddd.TabIndex = 52
        Me.lbl_ddd.Text = "Nombre de logements :"
        '
        'Chk_PERVAL_I_composition_Ascenseur
        '
        Me.Chk_PERVAL_I_composition_Ascenseur.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_composition_Ascenseur.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_composition_Ascenseur.Location = New System.Drawing.Point(432, 131)
        Me.Chk_PERVAL_I_composition_Ascenseur.Name = "Chk_PERVAL_I_composition_Ascenseur"
        Me.Chk_PERVAL_I_composition_Ascenseur.Size = New System.Drawing.Size(240, 20)
        Me.Chk_PERVAL_I_composition_Ascenseur.TabIndex = 50
        Me.Chk_PERVAL_I_composition_Ascenseur.Text = "Possède un ascenseur"
        Me.Chk_PERVAL_I_composition_Ascenseur.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(35, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(200, 13)
        Me.Label15.TabIndex = 45
        Me.Label15.Text = "Nombre de Niveau Hors terre- type 2 :"
        '
        'Txt_PERVAL_I_Nbre_bat
        '
        Me.Txt_PERVAL_I_Nbre_bat.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Nbre_bat.FormattingEnabled = True
        Me.Txt_PERVAL_I_Nbre_bat.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30", "35", "40", "45", "50", "60", "80", ">100"})
        Me.Txt_PERVAL_I_Nbre_bat.Location = New System.Drawing.Point(330, 54)
        Me.Txt_PERVAL_I_Nbre_bat.Name = "Txt_PERVAL_I_Nbre_bat"
        Me.Txt_PERVAL_I_Nbre_bat.Size = New System.Drawing.Size(152, 21)
        Me.Txt_PERVAL_I_Nbre_bat.TabIndex = 43
        Me.Txt_PERVAL_I_Nbre_bat.Text = "1"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(291, 57)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Nombre"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(6, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(522, 30)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Constitution du batiment"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(291, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(412, 30)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Composition du batiment"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(2, 61)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(278, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Nombre de corps de Batiments juxtaposés /contigüés"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(123, 94)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Nombre de sous-sol :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(35, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Nombre de Niveau Hors terre- type 1:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(67, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(168, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Seuils des descentes d'eaux :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(116, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(119, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Nombre de Sous-sol : "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(35, 146)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Nombre de Niveau Hors terre- type 3 :"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(36, 173)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(273, 20)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Dont ascenseur horaire vitrèe"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.ForeColor = System.Drawing.Color.Black
        Me.Label69.Location = New System.Drawing.Point(420, 3)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(401, 13)
        Me.Label69.TabIndex = 22
        Me.Label69.Text = "Commune/ Identifiant du batiment concerné (numéro et rue, ou nom du batiment)"
        '
        'Txt_Perval_I_Adresse_Ville
        '
        Me.Txt_Perval_I_Adresse_Ville.Location = New System.Drawing.Point(847, 66)
        Me.Txt_Perval_I_Adresse_Ville.Name = "Txt_Perval_I_Adresse_Ville"
        Me.Txt_Perval_I_Adresse_Ville.Size = New System.Drawing.Size(146, 20)
        Me.Txt_Perval_I_Adresse_Ville.TabIndex = 39
        '
        'Txt_Perval_I_Adresse_CP
        '
        Me.Txt_Perval_I_Adresse_CP.Location = New System.Drawing.Point(418, 66)
        Me.Txt_Perval_I_Adresse_CP.Name = "Txt_Perval_I_Adresse_CP"
        Me.Txt_Perval_I_Adresse_CP.Size = New System.Drawing.Size(71, 20)
        Me.Txt_Perval_I_Adresse_CP.TabIndex = 37
        '
        'Txt_Perval_I_Adresse_complementAdresse
        '
        Me.Txt_Perval_I_Adresse_complementAdresse.Location = New System.Drawing.Point(227, 66)
        Me.Txt_Perval_I_Adresse_complementAdresse.Name = "Txt_Perval_I_Adresse_complementAdresse"
        Me.Txt_Perval_I_Adresse_complementAdresse.Size = New System.Drawing.Size(185, 20)
        Me.Txt_Perval_I_Adresse_complementAdresse.TabIndex = 36
        '
        'Txt_Perval_I_Adresse_adresse
        '
        Me.Txt_Perval_I_Adresse_adresse.Location = New System.Drawing.Point(490, 19)
        Me.Txt_Perval_I_Adresse_adresse.Name = "Txt_Perval_I_Adresse_adresse"
        Me.Txt_Perval_I_Adresse_adresse.Size = New System.Drawing.Size(503, 20)
        Me.Txt_Perval_I_Adresse_adresse.TabIndex = 33
        '
        'Txt_Perval_I_Adresse_complement
        '
        Me.Txt_Perval_I_Adresse_complement.Location = New System.Drawing.Point(419, 43)
        Me.Txt_Perval_I_Adresse_complement.Name = "Txt_Perval_I_Adresse_complement"
        Me.Txt_Perval_I_Adresse_complement.Size = New System.Drawing.Size(574, 20)
        Me.Txt_Perval_I_Adresse_complement.TabIndex = 35
        '
        'Txt_Perval_I_Adresse_numero
        '
        Me.Txt_Perval_I_Adresse_numero.Location = New System.Drawing.Point(419, 19)
        Me.Txt_Perval_I_Adresse_numero.Name = "Txt_Perval_I_Adresse_numero"
        Me.Txt_Perval_I_Adresse_numero.Size = New System.Drawing.Size(71, 20)
        Me.Txt_Perval_I_Adresse_numero.TabIndex = 34
        '
        'Btn_PERVAL_I_Valider
        '
        Me.Btn_PERVAL_I_Valider.Font = New System.Drawing.Font("Comic Sans MS", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_PERVAL_I_Valider.Location = New System.Drawing.Point(644, 719)
        Me.Btn_PERVAL_I_Valider.Name = "Btn_PERVAL_I_Valider"
        Me.Btn_PERVAL_I_Valider.Size = New System.Drawing.Size(200, 37)
        Me.Btn_PERVAL_I_Valider.Style.BackColorBegin = System.Drawing.Color.AliceBlue
        Me.Btn_PERVAL_I_Valider.Style.BackColorEnd = System.Drawing.Color.SteelBlue
        Me.Btn_PERVAL_I_Valider.Style.BorderColor = System.Drawing.Color.Azure
        Me.Btn_PERVAL_I_Valider.Style.ForeColor = System.Drawing.Color.Black
        Me.Btn_PERVAL_I_Valider.Style.ImageAlign = DrawingAlignmentStyle.Center
        Me.Btn_PERVAL_I_Valider.Style.MouseOverBackColorBegin = System.Drawing.Color.MintCream
        Me.Btn_PERVAL_I_Valider.Style.MouseOverBackColorEnd = System.Drawing.Color.SkyBlue
        Me.Btn_PERVAL_I_Valider.Style.ShapeRoundConerRadius = 1
        Me.Btn_PERVAL_I_Valider.Style.TextAlign = DrawingAlignmentStyle.Center
        Me.Btn_PERVAL_I_Valider.SuperTip = Nothing
        Me.Btn_PERVAL_I_Valider.TabIndex = 44
        Me.Btn_PERVAL_I_Valider.Text = "Valider"
        '
        'Btn_PERVAL_I_Recuperer
        '
        Me.Btn_PERVAL_I_Recuperer.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_PERVAL_I_Recuperer.Location = New System.Drawing.Point(7, 8)
        Me.Btn_PERVAL_I_Recuperer.Name = "Btn_PERVAL_I_Recuperer"
        Me.Btn_PERVAL_I_Recuperer.Size = New System.Drawing.Size(397, 37)
        Me.Btn_PERVAL_I_Recuperer.Style.BackColorBegin = System.Drawing.Color.AliceBlue
        Me.Btn_PERVAL_I_Recuperer.Style.BackColorEnd = System.Drawing.Color.SteelBlue
        Me.Btn_PERVAL_I_Recuperer.Style.BorderColor = System.Drawing.Color.Azure
        Me.Btn_PERVAL_I_Recuperer.Style.ForeColor = System.Drawing.Color.Black
        Me.Btn_PERVAL_I_Recuperer.Style.ImageAlign = DrawingAlignmentStyle.Center
        Me.Btn_PERVAL_I_Recuperer.Style.MouseOverBackColorBegin = System.Drawing.Color.MintCream
        Me.Btn_PERVAL_I_Recuperer.Style.MouseOverBackColorEnd = System.Drawing.Color.SkyBlue
        Me.Btn_PERVAL_I_Recuperer.Style.ShapeRoundConerRadius = 1
        Me.Btn_PERVAL_I_Recuperer.Style.TextAlign = DrawingAlignmentStyle.Center
        Me.Btn_PERVAL_I_Recuperer.SuperTip = Nothing
        Me.Btn_PERVAL_I_Recuperer.TabIndex = 76
        Me.Btn_PERVAL_I_Recuperer.Text = "Récupérer les données existantes "
        '
        'Txt_PERVAL_I_Surface_Terrain
        '
        Me.Txt_PERVAL_I_Surface_Terrain.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Surface_Terrain.FormattingEnabled = True
        Me.Txt_PERVAL_I_Surface_Terrain.Items.AddRange(New Object() {"0", "50", "100", "150", "200", "300", "400", "500", "600", "700", "1000", "1500", "2000", "2500", "3000", "4000", "5000", "10000", ">10000"})
        Me.Txt_PERVAL_I_Surface_Terrain.Location = New System.Drawing.Point(601, 403)
        Me.Txt_PERVAL_I_Surface_Terrain.Name = "Txt_PERVAL_I_Surface_Terrain"
        Me.Txt_PERVAL_I_Surface_Terrain.Size = New System.Drawing.Size(125, 21)
        Me.Txt_PERVAL_I_Surface_Terrain.TabIndex = 56
        Me.Txt_PERVAL_I_Surface_Terrain.Text = "500"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(420, 406)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(140, 13)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Sup-totale du Terrain(m²):"
        '
        'Txt_PERVAL_I_Surface_BatieSol
        '
        Me.Txt_PERVAL_I_Surface_BatieSol.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Surface_BatieSol.FormattingEnabled = True
        Me.Txt_PERVAL_I_Surface_BatieSol.Items.AddRange(New Object() {"0", "50", "100", "150", "200", "300", "400", "500", "600", "700", "1000", "1500", "2000", "2500", "3000", "4000", "5000", "10000", ">10000"})
        Me.Txt_PERVAL_I_Surface_BatieSol.Location = New System.Drawing.Point(265, 401)
        Me.Txt_PERVAL_I_Surface_BatieSol.Name = "Txt_PERVAL_I_Surface_BatieSol"
        Me.Txt_PERVAL_I_Surface_BatieSol.Size = New System.Drawing.Size(125, 21)
        Me.Txt_PERVAL_I_Surface_BatieSol.TabIndex = 54
        Me.Txt_PERVAL_I_Surface_BatieSol.Text = "500"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(14, 404)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(214, 13)
        Me.Label8.TabIndex = 53
        Me.Label8.Text = "Sup- batie au sol (incluant les dependances):"
        '
        'Txt_PERVAL_I_Surface_Locaux
        '
        Me.Txt_PERVAL_I_Surface_Locaux.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Surface_Locaux.FormattingEnabled = True
        Me.Txt_PERVAL_I_Surface_Locaux.Items.AddRange(New Object() {"0", "50", "100", "150", "200", "300", "400", "500", "600", "700", "1000", "1500", "2000", "2500", "3000", "4000", "5000", "10000", ">10000"})
        Me.Txt_PERVAL_I_Surface_Locaux.Location = New System.Drawing.Point(265, 374)
        Me.Txt_PERVAL_I_Surface_Locaux.Name = "Txt_PERVAL_I_Surface_Locaux"
        Me.Txt_PERVAL_I_Surface_Locaux.Size = New System.Drawing.Size(125, 21)
        Me.Txt_PERVAL_I_Surface_Locaux.TabIndex = 52
        Me.Txt_PERVAL_I_Surface_Locaux.Text = "500"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(74, 377)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(154, 13)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "Sup-des reconstructions (m²):"
        '
        'Txt_PERVAL_I_composition_Stationnement
        '
        Me.Txt_PERVAL_I_composition_Stationnement.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_composition_Stationnement.FormattingEnabled = True
        Me.Txt_PERVAL_I_composition_Stationnement.Items.AddRange(New Object() {"aucun", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30", "35", "40", "45", "50", "60", "80", ">100"})
        Me.Txt_PERVAL_I_composition_Stationnement.Location = New System.Drawing.Point(265, 348)
        Me.Txt_PERVAL_I_composition_Stationnement.Name = "Txt_PERVAL_I_composition_Stationnement"
        Me.Txt_PERVAL_I_composition_Stationnement.Size = New System.Drawing.Size(111, 21)
        Me.Txt_PERVAL_I_composition_Stationnement.TabIndex = 6
        Me.Txt_PERVAL_I_composition_Stationnement.Text = "aucun"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.MediumAquamarine
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_achevement_non)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_VenteEtatFuture_non)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_achevement_oui)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_VenteEtatFuture_oui)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_avant_1850)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_1914)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_I_annee_construction)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_1850)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_2011)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_1981)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_1948)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_1970)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_1992)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_annee_2001)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_I_Usage_Autre)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_Usage_Usine)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_Usage_Bureau)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_Usage_Residence)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_PremiereVente_non)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_I_PremiereVente_oui)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 95)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(409, 292)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'Chk_PERVAL_I_achevement_non
        '
        Me.Chk_PERVAL_I_achevement_non.AutoSize = True
        Me.Chk_PERVAL_I_achevement_non.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_achevement_non.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_achevement_non.Location = New System.Drawing.Point(241, 48)
        Me.Chk_PERVAL_I_achevement_non.Name = "Chk_PERVAL_I_achevement_non"
        Me.Chk_PERVAL_I_achevement_non.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_achevement_non.TabIndex = 35
        Me.Chk_PERVAL_I_achevement_non.Text = "non"
        Me.Chk_PERVAL_I_achevement_non.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_VenteEtatFuture_non
        '
        Me.Chk_PERVAL_I_VenteEtatFuture_non.AutoSize = True
        Me.Chk_PERVAL_I_VenteEtatFuture_non.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_VenteEtatFuture_non.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_VenteEtatFuture_non.Location = New System.Drawing.Point(241, 146)
        Me.Chk_PERVAL_I_VenteEtatFuture_non.Name = "Chk_PERVAL_I_VenteEtatFuture_non"
        Me.Chk_PERVAL_I_VenteEtatFuture_non.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_VenteEtatFuture_non.TabIndex = 34
        Me.Chk_PERVAL_I_VenteEtatFuture_non.Text = "non"
        Me.Chk_PERVAL_I_VenteEtatFuture_non.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_achevement_oui
        '
        Me.Chk_PERVAL_I_achevement_oui.AutoSize = True
        Me.Chk_PERVAL_I_achevement_oui.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_achevement_oui.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_achevement_oui.Location = New System.Drawing.Point(241, 22)
        Me.Chk_PERVAL_I_achevement_oui.Name = "Chk_PERVAL_I_achevement_oui"
        Me.Chk_PERVAL_I_achevement_oui.Size = New System.Drawing.Size(40, 20)
        Me.Chk_PERVAL_I_achevement_oui.TabIndex = 33
        Me.Chk_PERVAL_I_achevement_oui.Text = "oui"
        Me.Chk_PERVAL_I_achevement_oui.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_VenteEtatFuture_oui
        '
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.AutoSize = True
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.Location = New System.Drawing.Point(241, 120)
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.Name = "Chk_PERVAL_I_VenteEtatFuture_oui"
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.Size = New System.Drawing.Size(40, 20)
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.TabIndex = 32
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.Text = "oui"
        Me.Chk_PERVAL_I_VenteEtatFuture_oui.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_avant_1850
        '
        Me.Chk_PERVAL_I_annee_avant_1850.AutoSize = True
        Me.Chk_PERVAL_I_annee_avant_1850.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_avant_1850.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_avant_1850.Location = New System.Drawing.Point(10, 270)
        Me.Chk_PERVAL_I_annee_avant_1850.Name = "Chk_PERVAL_I_annee_avant_1850"
        Me.Chk_PERVAL_I_annee_avant_1850.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_avant_1850.TabIndex = 31
        Me.Chk_PERVAL_I_annee_avant_1850.Text = "non"
        Me.Chk_PERVAL_I_annee_avant_1850.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_1914
        '
        Me.Chk_PERVAL_I_annee_1914.AutoSize = True
        Me.Chk_PERVAL_I_annee_1914.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_1914.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_1914.Location = New System.Drawing.Point(10, 250)
        Me.Chk_PERVAL_I_annee_1914.Name = "Chk_PERVAL_I_annee_1914"
        Me.Chk_PERVAL_I_annee_1914.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_1914.TabIndex = 30
        Me.Chk_PERVAL_I_annee_1914.Text = "non"
        Me.Chk_PERVAL_I_annee_1914.UseVisualStyleBackColor = False
        '
        'Txt_PERVAL_I_annee_construction
        '
        Me.Txt_PERVAL_I_annee_construction.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_annee_construction.FormattingEnabled = True
        Me.Txt_PERVAL_I_annee_construction.Location = New System.Drawing.Point(155, 170)
        Me.Txt_PERVAL_I_annee_construction.Name = "Txt_PERVAL_I_annee_construction"
        Me.Txt_PERVAL_I_annee_construction.Size = New System.Drawing.Size(65, 21)
        Me.Txt_PERVAL_I_annee_construction.TabIndex = 29
        '
        'Chk_PERVAL_I_annee_1850
        '
        Me.Chk_PERVAL_I_annee_1850.AutoSize = True
        Me.Chk_PERVAL_I_annee_1850.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_1850.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_1850.Location = New System.Drawing.Point(10, 230)
        Me.Chk_PERVAL_I_annee_1850.Name = "Chk_PERVAL_I_annee_1850"
        Me.Chk_PERVAL_I_annee_1850.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_1850.TabIndex = 28
        Me.Chk_PERVAL_I_annee_1850.Text = "non"
        Me.Chk_PERVAL_I_annee_1850.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_2011
        '
        Me.Chk_PERVAL_I_annee_2011.AutoSize = True
        Me.Chk_PERVAL_I_annee_2011.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_2011.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_2011.Location = New System.Drawing.Point(95, 127)
        Me.Chk_PERVAL_I_annee_2011.Name = "Chk_PERVAL_I_annee_2011"
        Me.Chk_PERVAL_I_annee_2011.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_2011.TabIndex = 27
        Me.Chk_PERVAL_I_annee_2011.Text = "non"
        Me.Chk_PERVAL_I_annee_2011.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_1981
        '
        Me.Chk_PERVAL_I_annee_1981.AutoSize = True
        Me.Chk_PERVAL_I_annee_1981.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_1981.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_1981.Location = New System.Drawing.Point(95, 107)
        Me.Chk_PERVAL_I_annee_1981.Name = "Chk_PERVAL_I_annee_1981"
        Me.Chk_PERVAL_I_annee_1981.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_1981.TabIndex = 26
        Me.Chk_PERVAL_I_annee_1981.Text = "non"
        Me.Chk_PERVAL_I_annee_1981.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_1948
        '
        Me.Chk_PERVAL_I_annee_1948.AutoSize = True
        Me.Chk_PERVAL_I_annee_1948.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_1948.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_1948.Location = New System.Drawing.Point(180, 76)
        Me.Chk_PERVAL_I_annee_1948.Name = "Chk_PERVAL_I_annee_1948"
        Me.Chk_PERVAL_I_annee_1948.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_1948.TabIndex = 25
        Me.Chk_PERVAL_I_annee_1948.Text = "non"
        Me.Chk_PERVAL_I_annee_1948.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_1970
        '
        Me.Chk_PERVAL_I_annee_1970.AutoSize = True
        Me.Chk_PERVAL_I_annee_1970.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_1970.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_1970.Location = New System.Drawing.Point(95, 90)
        Me.Chk_PERVAL_I_annee_1970.Name = "Chk_PERVAL_I_annee_1970"
        Me.Chk_PERVAL_I_annee_1970.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_1970.TabIndex = 24
        Me.Chk_PERVAL_I_annee_1970.Text = "non"
        Me.Chk_PERVAL_I_annee_1970.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_1992
        '
        Me.Chk_PERVAL_I_annee_1992.AutoSize = True
        Me.Chk_PERVAL_I_annee_1992.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_1992.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_1992.Location = New System.Drawing.Point(180, 53)
        Me.Chk_PERVAL_I_annee_1992.Name = "Chk_PERVAL_I_annee_1992"
        Me.Chk_PERVAL_I_annee_1992.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_1992.TabIndex = 23
        Me.Chk_PERVAL_I_annee_1992.Text = "non"
        Me.Chk_PERVAL_I_annee_1992.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_annee_2001
        '
        Me.Chk_PERVAL_I_annee_2001.AutoSize = True
        Me.Chk_PERVAL_I_annee_2001.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_annee_2001.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_annee_2001.Location = New System.Drawing.Point(95, 70)
        Me.Chk_PERVAL_I_annee_2001.Name = "Chk_PERVAL_I_annee_2001"
        Me.Chk_PERVAL_I_annee_2001.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_annee_2001.TabIndex = 22
        Me.Chk_PERVAL_I_annee_2001.Text = "non"
        Me.Chk_PERVAL_I_annee_2001.UseVisualStyleBackColor = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Location = New System.Drawing.Point(-1, 173)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(150, 13)
        Me.Label33.TabIndex = 21
        Me.Label33.Text = "Millesime de construction/année"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(-1, 125)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(240, 20)
        Me.Label31.TabIndex = 18
        Me.Label31.Text = "Etat futur d'achèvement :"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Location = New System.Drawing.Point(-1, 25)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(179, 13)
        Me.Label32.TabIndex = 20
        Me.Label32.Text = "Achèvement de la construction:"
        '
        'Txt_PERVAL_I_Usage_Autre
        '
        Me.Txt_PERVAL_I_Usage_Autre.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Usage_Autre.FormattingEnabled = True
        Me.Txt_PERVAL_I_Usage_Autre.Items.AddRange(New Object() {"Activité culturelle", "Activité financière, banque", "Activité médicale", "Activité portuaire / logistique", "Activité récréative, Loisir ", "Activité sportive", "Activité funéraire, cimetière", "Agro industriel", "Autre : à préciser dans les observations"})
        Me.Txt_PERVAL_I_Usage_Autre.Location = New System.Drawing.Point(2, 200)
        Me.Txt_PERVAL_I_Usage_Autre.Name = "Txt_PERVAL_I_Usage_Autre"
        Me.Txt_PERVAL_I_Usage_Autre.Size = New System.Drawing.Size(404, 21)
        Me.Txt_PERVAL_I_Usage_Autre.TabIndex = 17
        '
        'Chk_PERVAL_I_Usage_Usine
        '
        Me.Chk_PERVAL_I_Usage_Usine.AutoSize = True
        Me.Chk_PERVAL_I_Usage_Usine.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Usine.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Usine.Location = New System.Drawing.Point(112, 33)
        Me.Chk_PERVAL_I_Usage_Usine.Name = "Chk_PERVAL_I_Usage_Usine"
        Me.Chk_PERVAL_I_Usage_Usine.Size = New System.Drawing.Size(176, 39)
        Me.Chk_PERVAL_I_Usage_Usine.TabIndex = 6
        Me.Chk_PERVAL_I_Usage_Usine.Text = "Occupant exclusivement des Usines de fabrique, atteliers, locaux industriels et " &
    "magasins agro-industriels"
        Me.Chk_PERVAL_I_Usage_Usine.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Bureau
        '
        Me.Chk_PERVAL_I_Usage_Bureau.AutoSize = True
        Me.Chk_PERVAL_I_Usage_Bureau.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Bureau.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Bureau.Location = New System.Drawing.Point(9, 13)
        Me.Chk_PERVAL_I_Usage_Bureau.Name = "Chk_PERVAL_I_Usage_Bureau"
        Me.Chk_PERVAL_I_Usage_Bureau.Size = New System.Drawing.Size(221, 31)
        Me.Chk_PERVAL_I_Usage_Bureau.TabIndex = 16
        Me.Chk_PERVAL_I_Usage_Bureau.Text = "Occupant exclusivement des bâtiments professionnels :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bureaux,banque, commerces, Entrepôt, centre d'a" &
    "ffaire"
        Me.Chk_PERVAL_I_Usage_Bureau.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_Usage_Residence
        '
        Me.Chk_PERVAL_I_Usage_Residence.AutoSize = True
        Me.Chk_PERVAL_I_Usage_Residence.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_Usage_Residence.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_Usage_Residence.Location = New System.Drawing.Point(230, 39)
        Me.Chk_PERVAL_I_Usage_Residence.Name = "Chk_PERVAL_I_Usage_Residence"
        Me.Chk_PERVAL_I_Usage_Residence.Size = New System.Drawing.Size(171, 17)
        Me.Chk_PERVAL_I_Usage_Residence.TabIndex = 7
        Me.Chk_PERVAL_I_Usage_Residence.Text = "Occupant bureaux et residence"
        Me.Chk_PERVAL_I_Usage_Residence.UseVisualStyleBackColor = False
        '
        'Chk_PERVAL_I_PremiereVente_non
        '
        Me.Chk_PERVAL_I_PremiereVente_non.AutoSize = True
        Me.Chk_PERVAL_I_PremiereVente_non.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_PremiereVente_non.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_PremiereVente_non.Location = New System.Drawing.Point(241, 92)
        Me.Chk_PERVAL_I_PremiereVente_non.Name = "Chk_PERVAL_I_PremiereVente_non"
        Me.Chk_PERVAL_I_PremiereVente_non.Size = New System.Drawing.Size(47, 20)
        Me.Chk_PERVAL_I_PremiereVente_non.TabIndex = 14
        Me.Chk_PERVAL_I_PremiereVente_non.Text = "non"
        Me.Chk_PERVAL_I_PremiereVente_non.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(-1, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(238, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "1ére Vente après Achèvement/achat du batiment :"
        '
        'Chk_PERVAL_I_PremiereVente_oui
        '
        Me.Chk_PERVAL_I_PremiereVente_oui.AutoSize = True
        Me.Chk_PERVAL_I_PremiereVente_oui.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Chk_PERVAL_I_PremiereVente_oui.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_PERVAL_I_PremiereVente_oui.Location = New System.Drawing.Point(241, 66)
        Me.Chk_PERVAL_I_PremiereVente_oui.Name = "Chk_PERVAL_I_PremiereVente_oui"
        Me.Chk_PERVAL_I_PremiereVente_oui.Size = New System.Drawing.Size(40, 20)
        Me.Chk_PERVAL_I_PremiereVente_oui.TabIndex = 13
        Me.Chk_PERVAL_I_PremiereVente_oui.Text = "oui"
        Me.Chk_PERVAL_I_PremiereVente_oui.UseVisualStyleBackColor = False
        '
        'Btn_PERVAL_I_Imprimer
        '
        Me.Btn_PERVAL_I_Imprimer.Font = New System.Drawing.Font("Comic Sans MS", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_PERVAL_I_Imprimer.Location = New System.Drawing.Point(868, 719)
        Me.Btn_PERVAL_I_Imprimer.Name = "Btn_PERVAL_I_Imprimer"
        Me.Btn_PERVAL_I_Imprimer.Size = New System.Drawing.Size(200, 37)
        Me.Btn_PERVAL_I_Imprimer.Style.BackColorBegin = System.Drawing.Color.AliceBlue
        Me.Btn_PERVAL_I_Imprimer.Style.BackColorEnd = System.Drawing.Color.SteelBlue
        Me.Btn_PERVAL_I_Imprimer.Style.BorderColor = System.Drawing.Color.Azure
        Me.Btn_PERVAL_I_Imprimer.Style.ForeColor = System.Drawing.Color.Black
        Me.Btn_PERVAL_I_Imprimer.Style.ImageAlign = DrawingAlignmentStyle.Center
        Me.Btn_PERVAL_I_Imprimer.Style.MouseOverBackColorBegin = System.Drawing.Color.MintCream
        Me.Btn_PERVAL_I_Imprimer.Style.MouseOverBackColorEnd = System.Drawing.Color.SkyBlue
        Me.Btn_PERVAL_I_Imprimer.Style.ShapeRoundConerRadius = 1
        Me.Btn_PERVAL_I_Imprimer.Style.TextAlign = DrawingAlignmentStyle.Center
        Me.Btn_PERVAL_I_Imprimer.SuperTip = Nothing
        Me.Btn_PERVAL_I_Imprimer.TabIndex = 45
        Me.Btn_PERVAL_I_Imprimer.Text = "Générer"
        '
        'Txt_PERVAL_I_Nbre_locauxActivite
        '
        Me.Txt_PERVAL_I_Nbre_locauxActivite.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Txt_PERVAL_I_Nbre_locauxActivite.FormattingEnabled = True
        Me.Txt_PERVAL_I_Nbre_locauxActivite.Items.AddRange(New Object() {"1 bureau, pas de locaux spécifiques", "1 bureau + nombre de locaux", "3 bureaux", "4 bureaux", "5 bureaux", "10 bureaux", "15 bureaux", "> 15 bureaux"})
        Me.Txt_PERVAL_I_Nbre_locauxActivite.Location = New System.Drawing.Point(7, 45)
        Me.Txt_PERVAL_I_Nbre_locauxActivite.Name = "Txt_PERVAL_I_Nbre_locauxActivite"
        Me.Txt_PERVAL_I_Nbre_locauxActivite.Size = New System.Drawing.Size(317, 21)
        Me.Txt_PERVAL_I_Nbre_locauxActivite.TabIndex = 77
        Me.Txt_PERVAL_I_Nbre_locauxActivite.Text = "1 bureau, pas de locaux spécifiques"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(6, 64)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(269, 13)
        Me.Label16.TabIndex = 78
        Me.Label16.Text = "Nombre de Locaux supérieurs > 25m², en Niveau Hors Terre"
        '
        'FramePERVALImmeuble
        '
        Me.ClientSize = New System.Drawing.Size(1129, 761)
        Me.Controls.Add(Me.Txt_PERVAL_I_Nbre_locauxActivite)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Btn_PERVAL_I_Imprimer)
        Me.Controls.Add(Me.Btn_PERVAL_I_Recuperer)
        Me.Controls.Add(Me.Btn_PERVAL_I_Valider)
        Me.Controls.Add(Me.Label69)
        Me.Controls.Add(Me.Txt_Perval_I_Adresse_Ville)
        Me.Controls.Add(Me.Txt_Perval_I_Adresse_CP)
        Me.Controls.Add(Me.Txt_Perval_I_Adresse_complementAdresse)
        Me.Controls.Add(Me.Txt_Perval_I_Adresse_adresse)
        Me.Controls.Add(Me.Txt_Perval_I_Adresse_complement)
        Me.Controls.Add(Me.Txt_Perval_I_Adresse_numero)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Txt_PERVAL_I_composition_Stationnement)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Txt_PERVAL_I_Surface_Locaux)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Txt_PERVAL_I_Surface_BatieSol)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Txt_PERVAL_I_Surface_Terrain)
        Me.Name = "FramePERVALImmeuble"
        Me.Text = "PERVAL Immeuble"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Chk_PERVAL_I_viager_non As CheckBox
    Friend WithEvents Label38 As Label
    Friend WithEvents Chk_PERVAL_I_Libre_non As CheckBox
    Friend WithEvents Chk_PERVAL_I_viager_oui As CheckBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Chk_PERVAL_I_Libre_oui As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Chk_PERVAL_I_Usage_MultiPro As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Habitation As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Commerce As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Atelier As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Cinema As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Admin As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Medical As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Autre As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Mixte As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Hotel As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Pro As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Parking As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Txt_PERVAL_I_Observation As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Txt_PERVAL_I_Nbre_NivSS1 As ComboBox
    Friend WithEvents Txt_PERVAL_I_Nbre_NivE1 As ComboBox
    Friend WithEvents Txt_PERVAL_I_Nbre_logement As ComboBox
    Friend WithEvents Chk_PERVAL_A_composition_ChauffageCentral As CheckBox
    Friend WithEvents Txt_PERVAL_I_Nbre_NivSS2 As ComboBox
    Friend WithEvents lbl435531 As Label
    Friend WithEvents Txt_PERVAL_I_Nbre_NivE2 As ComboBox
    Friend WithEvents Chk_PERVAL_I_composition_Stationnement As CheckBox
    Friend WithEvents lbl_ddd As Label
    Friend WithEvents Chk_PERVAL_I_composition_Ascenseur As CheckBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Txt_PERVAL_I_Nbre_bat As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label69 As Label
    Friend WithEvents Txt_Perval_I_Adresse_Ville As TextBox
    Friend WithEvents Txt_Perval_I_Adresse_CP As TextBox
    Friend WithEvents Txt_Perval_I_Adresse_complementAdresse As TextBox
    Friend WithEvents Txt_Perval_I_Adresse_adresse As TextBox
    Friend WithEvents Txt_Perval_I_Adresse_complement As TextBox
    Friend WithEvents Txt_Perval_I_Adresse_numero As TextBox
    Friend WithEvents Btn_PERVAL_I_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_PERVAL_I_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_PERVAL_I_Surface_Terrain As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Txt_PERVAL_I_Surface_BatieSol As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Txt_PERVAL_I_Surface_Locaux As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Txt_PERVAL_I_composition_Stationnement As ComboBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Chk_PERVAL_I_achevement_non As CheckBox
    Friend WithEvents Chk_PERVAL_I_VenteEtatFuture_non As CheckBox
    Friend WithEvents Chk_PERVAL_I_achevement_oui As CheckBox
    Friend WithEvents Chk_PERVAL_I_VenteEtatFuture_oui As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_avant_1850 As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_1914 As CheckBox
    Friend WithEvents Txt_PERVAL_I_annee_construction As ComboBox
    Friend WithEvents Chk_PERVAL_I_annee_1850 As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_2011 As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_1981 As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_1948 As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_1970 As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_1992 As CheckBox
    Friend WithEvents Chk_PERVAL_I_annee_2001 As CheckBox
    Friend WithEvents Label33 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Txt_PERVAL_I_Usage_Autre As ComboBox
    Friend WithEvents Chk_PERVAL_I_Usage_Usine As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Bureau As CheckBox
    Friend WithEvents Chk_PERVAL_I_Usage_Residence As CheckBox
    Friend WithEvents Chk_PERVAL_I_PremiereVente_non As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Chk_PERVAL_I_PremiereVente_oui As CheckBox
    Friend WithEvents Btn_PERVAL_I_Imprimer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_PERVAL_I_Nbre_locauxActivite As ComboBox
    Friend WithEvents Label16 As Label
End Class
