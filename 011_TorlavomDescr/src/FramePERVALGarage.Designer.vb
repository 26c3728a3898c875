<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALGarage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FramePERVALGarage))
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_G_viager_non = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_G_Libre_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_viager_oui = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_G_Libre_oui = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Txt_PERVAL_G_Observation = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_G_Type_EmplacementCollectif = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_Type_box = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Txt_Perval_G_Adresse_Ville = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_G_Adresse_CP = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_G_Adresse_complementAdresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_G_Adresse_adresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_G_Adresse_complement = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_G_Adresse_numero = New System.Windows.Forms.TextBox()
        Me.Btn_PERVAL_G_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_PERVAL_G_Recuperer = New VIBlend.WinForms.Controls.vButton()
        Me.Txt_PERVAL_G_Situation_NiveauLot = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_G_Situation_SurfaceLot = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_G_Situation_NumLot = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_G_Nbre_Places = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_G_Copro_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_VenteEtatFuture_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_Copro_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_VenteEtatFuture_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_avant_1850 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_1914 = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_G_annee_construction = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_G_annee_1850 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_2011 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_1981 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_1948 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_1970 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_1992 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_annee_2001 = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_G_PremiereVente_non = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_G_PremiereVente_oui = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_G_Type_Divers = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_Type_Emplacement2roues = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_G_Situation_SurfaceAssiette = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_G_achevement_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_G_achevement_oui = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Btn_PERVAL_G_Imprimer = New VIBlend.WinForms.Controls.vButton()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_G_viager_non)
        Me.GroupBox6.Controls.Add(Me.Label38)
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_G_Libre_non)
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_G_viager_oui)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.Chk_PERVAL_G_Libre_oui)
        Me.GroupBox6.Location = New System.Drawing.Point(5, 83)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(261, 48)
        Me.GroupBox6.TabIndex = 54
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Est-il libre ?"
        '
        'Chk_PERVAL_G_viager_non
        '
        Me.Chk_PERVAL_G_viager_non.AutoSize = True
        Me.Chk_PERVAL_G_viager_non.Checked = True
        Me.Chk_PERVAL_G_viager_non.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_PERVAL_G_viager_non.Location = New System.Drawing.Point(176, 17)
        Me.Chk_PERVAL_G_viager_non.Name = "Chk_PERVAL_G_viager_non"
        Me.Chk_PERVAL_G_viager_non.Size = New System.Drawing.Size(47, 17)
        Me.Chk_PERVAL_G_viager_non.TabIndex = 62
        Me.Chk_PERVAL_G_viager_non.Text = "non"
        Me.Chk_PERVAL_G_viager_non.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(126, 17)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(51, 13)
        Me.Label38.TabIndex = 61
        Me.Label38.Text = "Viagèr ?"
        '
        'Chk_PERVAL_G_Libre_non
        '
        Me.Chk_PERVAL_G_Libre_non.AutoSize = True
        Me.Chk_PERVAL_G_Libre_non.Location = New System.Drawing.Point(71, 15)
        Me.Chk_PERVAL_G_Libre_non.Name = "Chk_PERVAL_G_Libre_non"
        Me.Chk_PERVAL_G_Libre_non.Size = New System.Drawing.Size(47, 17)
        Me.Chk_PERVAL_G_Libre_non.TabIndex = 1
        Me.Chk_PERVAL_G_Libre_non.Text = "non"
        Me.Chk_PERVAL_G_Libre_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_viager_oui
        '
        Me.Chk_PERVAL_G_viager_oui.AutoSize = True
        Me.Chk_PERVAL_G_viager_oui.Location = New System.Drawing.Point(226, 16)
        Me.Chk_PERVAL_G_viager_oui.Name = "Chk_PERVAL_G_viager_oui"
        Me.Chk_PERVAL_G_viager_oui.Size = New System.Drawing.Size(41, 17)
        Me.Chk_PERVAL_G_viager_oui.TabIndex = 60
        Me.Chk_PERVAL_G_viager_oui.Text = "oui"
        Me.Chk_PERVAL_G_viager_oui.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(31, 17)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(34, 13)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Libre"
        '
        'Chk_PERVAL_G_Libre_oui
        '
        Me.Chk_PERVAL_G_Libre_oui.AutoSize = True
        Me.Chk_PERVAL_G_Libre_oui.Checked = True
        Me.Chk_PERVAL_G_Libre_oui.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_PERVAL_G_Libre_oui.Location = New System.Drawing.Point(121, 16)
        Me.Chk_PERVAL_G_Libre_oui.Name = "Chk_PERVAL_G_Libre_oui"
        Me.Chk_PERVAL_G_Libre_oui.Size = New System.Drawing.Size(41, 17)
        Me.Chk_PERVAL_G_Libre_oui.TabIndex = 0
        Me.Chk_PERVAL_G_Libre_oui.Text = "Oui"
        Me.Chk_PERVAL_G_Libre_oui.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Txt_PERVAL_G_Observation)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 611)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(775, 138)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Observations"
        '
        'Txt_PERVAL_G_Observation
        '
        Me.Txt_PERVAL_G_Observation.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_PERVAL_G_Observation.ForeColor = System.Drawing.Color.Black
        Me.Txt_PERVAL_G_Observation.Location = New System.Drawing.Point(7, 18)
        Me.Txt_PERVAL_G_Observation.Multiline = True
        Me.Txt_PERVAL_G_Observation.Name = "Txt_PERVAL_G_Observation"
        Me.Txt_PERVAL_G_Observation.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Txt_PERVAL_G_Observation.Size = New System.Drawing.Size(759, 114)
        Me.Txt_PERVAL_G_Observation.TabIndex = 44
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_G_Type_EmplacementCollectif)
        Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_G_Type_EmplacementCielOuvert)
        Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_G_Type_box)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(261, 72)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type de stationnement"
        '
        'Chk_PERVAL_G_Type_EmplacementCollectif
        '
        Me.Chk_PERVAL_G_Type_EmplacementCollectif.AutoSize = True
        Me.Chk_PERVAL_G_Type_EmplacementCollectif.Location = New System.Drawing.Point(14, 43)
        Me.Chk_PERVAL_G_Type_EmplacementCollectif.Name = "Chk_PERVAL_G_Type_EmplacementCollectif"
        Me.Chk_PERVAL_G_Type_EmplacementCollectif.Size = New System.Drawing.Size(139, 17)
        Me.Chk_PERVAL_G_Type_EmplacementCollectif.TabIndex = 62
        Me.Chk_PERVAL_G_Type_EmplacementCollectif.Text = "emplacement collectif"
        Me.Chk_PERVAL_G_Type_EmplacementCollectif.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_Type_EmplacementCielOuvert
        '
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert.AutoSize = True
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert.Location = New System.Drawing.Point(14, 16)
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert.Name = "Chk_PERVAL_G_Type_EmplacementCielOuvert"
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert.Size = New System.Drawing.Size(123, 17)
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert.TabIndex = 61
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert.Text = "emplacement ciel ouvert"
        Me.Chk_PERVAL_G_Type_EmplacementCielOuvert.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_Type_box
        '
        Me.Chk_PERVAL_G_Type_box.AutoSize = True
        Me.Chk_PERVAL_G_Type_box.Location = New System.Drawing.Point(157, 16)
        Me.Chk_PERVAL_G_Type_box.Name = "Chk_PERVAL_G_Type_box"
        Me.Chk_PERVAL_G_Type_box.Size = New System.Drawing.Size(49, 17)
        Me.Chk_PERVAL_G_Type_box.TabIndex = 0
        Me.Chk_PERVAL_G_Type_box.Text = "box i"
        Me.Chk_PERVAL_G_Type_box.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 140)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "N° adresse ?"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(22, 327)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 13)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "Complément ville"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 274)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Complément ?"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 300)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "complément appt ?"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 221)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Rue ?*"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 166)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Complément N° ?"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 194)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Code postal"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(22, 247)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(20, 13)
        Me.Label69.TabIndex = 19
        Me.Label69.Text = "Ville"
        '
        'Txt_Perval_G_Adresse_Ville
        '
        Me.Txt_Perval_G_Adresse_Ville.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_Perval_G_Adresse_Ville.Location = New System.Drawing.Point(130, 247)
        Me.Txt_Perval_G_Adresse_Ville.Name = "Txt_Perval_G_Adresse_Ville"
        Me.Txt_Perval_G_Adresse_Ville.Size = New System.Drawing.Size(252, 20)
        Me.Txt_Perval_G_Adresse_Ville.TabIndex = 20
        '
        'Txt_Perval_G_Adresse_CP
        '
        Me.Txt_Perval_G_Adresse_CP.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_Perval_G_Adresse_CP.Location = New System.Drawing.Point(130, 194)
        Me.Txt_Perval_G_Adresse_CP.Name = "Txt_Perval_G_Adresse_CP"
        Me.Txt_Perval_G_Adresse_CP.Size = New System.Drawing.Size(118, 20)
        Me.Txt_Perval_G_Adresse_CP.TabIndex = 24
        '
        'Txt_Perval_G_Adresse_complementAdresse
        '
        Me.Txt_Perval_G_Adresse_complementAdresse.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_Perval_G_Adresse_complementAdresse.Location = New System.Drawing.Point(130, 327)
        Me.Txt_Perval_G_Adresse_complementAdresse.Name = "Txt_Perval_G_Adresse_complementAdresse"
        Me.Txt_Perval_G_Adresse_complementAdresse.Size = New System.Drawing.Size(252, 20)
        Me.Txt_Perval_G_Adresse_complementAdresse.TabIndex = 42
        '
        'Txt_Perval_G_Adresse_adresse
        '
        Me.Txt_Perval_G_Adresse_adresse.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_Perval_G_Adresse_adresse.Location = New System.Drawing.Point(130, 221)
        Me.Txt_Perval_G_Adresse_adresse.Name = "Txt_Perval_G_Adresse_adresse"
        Me.Txt_Perval_G_Adresse_adresse.Size = New System.Drawing.Size(252, 20)
        Me.Txt_Perval_G_Adresse_adresse.TabIndex = 36
        '
        'Txt_Perval_G_Adresse_complement
        '
        Me.Txt_Perval_G_Adresse_complement.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_Perval_G_Adresse_complement.Location = New System.Drawing.Point(130, 272)
        Me.Txt_Perval_G_Adresse_complement.Name = "Txt_Perval_G_Adresse_complement"
        Me.Txt_Perval_G_Adresse_complement.Size = New System.Drawing.Size(252, 20)
        Me.Txt_Perval_G_Adresse_complement.TabIndex = 38
        '
        'Txt_Perval_G_Adresse_numero
        '
        Me.Txt_Perval_G_Adresse_numero.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_Perval_G_Adresse_numero.Location = New System.Drawing.Point(130, 142)
        Me.Txt_Perval_G_Adresse_numero.Name = "Txt_Perval_G_Adresse_numero"
        Me.Txt_Perval_G_Adresse_numero.Size = New System.Drawing.Size(118, 20)
        Me.Txt_Perval_G_Adresse_numero.TabIndex = 32
        '
        'Btn_PERVAL_G_Valider
        '
        Me.Btn_PERVAL_G_Valider.BackColor = System.Drawing.Color.Transparent
        Me.Btn_PERVAL_G_Valider.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_PERVAL_G_Valider.Image = CType(resources.GetObject("Btn_PERVAL_G_Valider.Image"), System.Drawing.Image)
        Me.Btn_PERVAL_G_Valider.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_PERVAL_G_Valider.Location = New System.Drawing.Point(2, 765)
        Me.Btn_PERVAL_G_Valider.Name = "Btn_PERVAL_G_Valider"
        Me.Btn_PERVAL_G_Valider.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Btn_PERVAL_G_Valider.Size = New System.Drawing.Size(155, 36)
        Me.Btn_PERVAL_G_Valider.TabIndex = 58
        Me.Btn_PERVAL_G_Valider.Text = "Valider"
        '
        'Btn_PERVAL_G_Recuperer
        '
        Me.Btn_PERVAL_G_Recuperer.BackColor = System.Drawing.Color.Transparent
        Me.Btn_PERVAL_G_Recuperer.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_PERVAL_G_Recuperer.Image = CType(resources.GetObject("Btn_PERVAL_G_Recuperer.Image"), System.Drawing.Image)
        Me.Btn_PERVAL_G_Recuperer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_PERVAL_G_Recuperer.ImageBorderColor = System.Drawing.Color.Fuchsia
        Me.Btn_PERVAL_G_Recuperer.Location = New System.Drawing.Point(1, 725)
        Me.Btn_PERVAL_G_Recuperer.Name = "Btn_PERVAL_G_Recuperer"
        Me.Btn_PERVAL_G_Recuperer.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Btn_PERVAL_G_Recuperer.Size = New System.Drawing.Size(156, 36)
        Me.Btn_PERVAL_G_Recuperer.TabIndex = 57
        Me.Btn_PERVAL_G_Recuperer.Text = "Recuperer"
        '
        'Txt_PERVAL_G_Situation_NiveauLot
        '
        Me.Txt_PERVAL_G_Situation_NiveauLot.FormattingEnabled = True
        Me.Txt_PERVAL_G_Situation_NiveauLot.Items.AddRange(New Object() {"Sous-sol", "RDC", "1er étage", "2ème étage", "3ème étage"})
        Me.Txt_PERVAL_G_Situation_NiveauLot.Location = New System.Drawing.Point(336, 85)
        Me.Txt_PERVAL_G_Situation_NiveauLot.Name = "Txt_PERVAL_G_Situation_NiveauLot"
        Me.Txt_PERVAL_G_Situation_NiveauLot.Size = New System.Drawing.Size(121, 21)
        Me.Txt_PERVAL_G_Situation_NiveauLot.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(279, 77)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 26)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Niveau *" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A ou R"
        '
        'Txt_PERVAL_G_Situation_SurfaceLot
        '
        Me.Txt_PERVAL_G_Situation_SurfaceLot.FormattingEnabled = True
        Me.Txt_PERVAL_G_Situation_SurfaceLot.Items.AddRange(New Object() {"Studio", "2", "3", "4", "5 p et +"})
        Me.Txt_PERVAL_G_Situation_SurfaceLot.Location = New System.Drawing.Point(336, 135)
        Me.Txt_PERVAL_G_Situation_SurfaceLot.Name = "Txt_PERVAL_G_Situation_SurfaceLot"
        Me.Txt_PERVAL_G_Situation_SurfaceLot.Size = New System.Drawing.Size(121, 21)
        Me.Txt_PERVAL_G_Situation_SurfaceLot.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(279, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 26)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Surface" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CPRIV"
        '
        'Txt_PERVAL_G_Situation_NumLot
        '
        Me.Txt_PERVAL_G_Situation_NumLot.FormattingEnabled = True
        Me.Txt_PERVAL_G_Situation_NumLot.Items.AddRange(New Object() {"n01", "n02", "n03", "n04", "n05", "n06", "n07", "n08", "n09", "n10"})
        Me.Txt_PERVAL_G_Situation_NumLot.Location = New System.Drawing.Point(336, 112)
        Me.Txt_PERVAL_G_Situation_NumLot.Name = "Txt_PERVAL_G_Situation_NumLot"
        Me.Txt_PERVAL_G_Situation_NumLot.Size = New System.Drawing.Size(121, 21)
        Me.Txt_PERVAL_G_Situation_NumLot.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(279, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 26)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Num lot" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CPRIV*"
        '
        'Chk_PERVAL_G_Nbre_Places
        '
        Me.Chk_PERVAL_G_Nbre_Places.FormattingEnabled = True
        Me.Chk_PERVAL_G_Nbre_Places.Items.AddRange(New Object() {"n01", "n02", "n03", "n04", "n05", "n06", "n07", "n08", "n09", "n10"})
        Me.Chk_PERVAL_G_Nbre_Places.Location = New System.Drawing.Point(132, 114)
        Me.Chk_PERVAL_G_Nbre_Places.Name = "Chk_PERVAL_G_Nbre_Places"
        Me.Chk_PERVAL_G_Nbre_Places.Size = New System.Drawing.Size(121, 21)
        Me.Chk_PERVAL_G_Nbre_Places.TabIndex = 61
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_G_Copro_non)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_G_VenteEtatFuture_non)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_G_Copro_oui)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_G_VenteEtatFuture_oui)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 371)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(261, 87)
        Me.GroupBox3.TabIndex = 53
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Vente aux enchères"
        '
        'Chk_PERVAL_G_Copro_non
        '
        Me.Chk_PERVAL_G_Copro_non.AutoSize = True
        Me.Chk_PERVAL_G_Copro_non.Location = New System.Drawing.Point(19, 43)
        Me.Chk_PERVAL_G_Copro_non.Name = "Chk_PERVAL_G_Copro_non"
        Me.Chk_PERVAL_G_Copro_non.Size = New System.Drawing.Size(47, 17)
        Me.Chk_PERVAL_G_Copro_non.TabIndex = 65
        Me.Chk_PERVAL_G_Copro_non.Text = "non"
        Me.Chk_PERVAL_G_Copro_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_VenteEtatFuture_non
        '
        Me.Chk_PERVAL_G_VenteEtatFuture_non.AutoSize = True
        Me.Chk_PERVAL_G_VenteEtatFuture_non.Location = New System.Drawing.Point(19, 19)
        Me.Chk_PERVAL_G_VenteEtatFuture_non.Name = "Chk_PERVAL_G_VenteEtatFuture_non"
        Me.Chk_PERVAL_G_VenteEtatFuture_non.Size = New System.Drawing.Size(47, 17)
        Me.Chk_PERVAL_G_VenteEtatFuture_non.TabIndex = 63
        Me.Chk_PERVAL_G_VenteEtatFuture_non.Text = "non"
        Me.Chk_PERVAL_G_VenteEtatFuture_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_Copro_oui
        '
        Me.Chk_PERVAL_G_Copro_oui.AutoSize = True
        Me.Chk_PERVAL_G_Copro_oui.Location = New System.Drawing.Point(147, 43)
        Me.Chk_PERVAL_G_Copro_oui.Name = "Chk_PERVAL_G_Copro_oui"
        Me.Chk_PERVAL_G_Copro_oui.Size = New System.Drawing.Size(41, 17)
        Me.Chk_PERVAL_G_Copro_oui.TabIndex = 64
        Me.Chk_PERVAL_G_Copro_oui.Text = "oui"
        Me.Chk_PERVAL_G_Copro_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_VenteEtatFuture_oui
        '
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.AutoSize = True
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.Checked = True
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.Location = New System.Drawing.Point(147, 19)
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.Name = "Chk_PERVAL_G_VenteEtatFuture_oui"
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.Size = New System.Drawing.Size(41, 17)
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.TabIndex = 62
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.Text = "oui"
        Me.Chk_PERVAL_G_VenteEtatFuture_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_avant_1850
        '
        Me.Chk_PERVAL_G_annee_avant_1850.AutoSize = True
        Me.Chk_PERVAL_G_annee_avant_1850.Checked = True
        Me.Chk_PERVAL_G_annee_avant_1850.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_PERVAL_G_annee_avant_1850.Location = New System.Drawing.Point(460, 441)
        Me.Chk_PERVAL_G_annee_avant_1850.Name = "Chk_PERVAL_G_annee_avant_1850"
        Me.Chk_PERVAL_G_annee_avant_1850.Size = New System.Drawing.Size(93, 17)
        Me.Chk_PERVAL_G_annee_avant_1850.TabIndex = 279
        Me.Chk_PERVAL_G_annee_avant_1850.Text = "avant 1850"
        Me.Chk_PERVAL_G_annee_avant_1850.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_1914
        '
        Me.Chk_PERVAL_G_annee_1914.AutoSize = True
        Me.Chk_PERVAL_G_annee_1914.Location = New System.Drawing.Point(339, 423)
        Me.Chk_PERVAL_G_annee_1914.Name = "Chk_PERVAL_G_annee_1914"
        Me.Chk_PERVAL_G_annee_1914.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_1914.TabIndex = 278
        Me.Chk_PERVAL_G_annee_1914.Text = "1850 - 1913"
        Me.Chk_PERVAL_G_annee_1914.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_G_annee_construction
        '
        Me.Txt_PERVAL_G_annee_construction.FormattingEnabled = True
        Me.Txt_PERVAL_G_annee_construction.Items.AddRange(New Object() {"avant 1850", "1850 - 1913", "1914 - 1947", "1948 - 1969", "1970 - 1980", "1981 - 1991", "1992 - 2000", "2001 - 2010", "2011 - 2020"})
        Me.Txt_PERVAL_G_annee_construction.Location = New System.Drawing.Point(578, 108)
        Me.Txt_PERVAL_G_annee_construction.Name = "Txt_PERVAL_G_annee_construction"
        Me.Txt_PERVAL_G_annee_construction.Size = New System.Drawing.Size(143, 21)
        Me.Txt_PERVAL_G_annee_construction.TabIndex = 273
        '
        'Chk_PERVAL_G_annee_1850
        '
        Me.Chk_PERVAL_G_annee_1850.AutoSize = True
        Me.Chk_PERVAL_G_annee_1850.Location = New System.Drawing.Point(431, 423)
        Me.Chk_PERVAL_G_annee_1850.Name = "Chk_PERVAL_G_annee_1850"
        Me.Chk_PERVAL_G_annee_1850.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_1850.TabIndex = 272
        Me.Chk_PERVAL_G_annee_1850.Text = "1914 - 1947"
        Me.Chk_PERVAL_G_annee_1850.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_2011
        '
        Me.Chk_PERVAL_G_annee_2011.AutoSize = True
        Me.Chk_PERVAL_G_annee_2011.Location = New System.Drawing.Point(460, 486)
        Me.Chk_PERVAL_G_annee_2011.Name = "Chk_PERVAL_G_annee_2011"
        Me.Chk_PERVAL_G_annee_2011.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_2011.TabIndex = 271
        Me.Chk_PERVAL_G_annee_2011.Text = "2011 - 2020"
        Me.Chk_PERVAL_G_annee_2011.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_1981
        '
        Me.Chk_PERVAL_G_annee_1981.AutoSize = True
        Me.Chk_PERVAL_G_annee_1981.Location = New System.Drawing.Point(462, 463)
        Me.Chk_PERVAL_G_annee_1981.Name = "Chk_PERVAL_G_annee_1981"
        Me.Chk_PERVAL_G_annee_1981.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_1981.TabIndex = 270
        Me.Chk_PERVAL_G_annee_1981.Text = "1981 - 1991"
        Me.Chk_PERVAL_G_annee_1981.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_1948
        '
        Me.Chk_PERVAL_G_annee_1948.AutoSize = True
        Me.Chk_PERVAL_G_annee_1948.Location = New System.Drawing.Point(339, 440)
        Me.Chk_PERVAL_G_annee_1948.Name = "Chk_PERVAL_G_annee_1948"
        Me.Chk_PERVAL_G_annee_1948.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_1948.TabIndex = 269
        Me.Chk_PERVAL_G_annee_1948.Text = "1970 - 1980"
        Me.Chk_PERVAL_G_annee_1948.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_1970
        '
        Me.Chk_PERVAL_G_annee_1970.AutoSize = True
        Me.Chk_PERVAL_G_annee_1970.Location = New System.Drawing.Point(431, 440)
        Me.Chk_PERVAL_G_annee_1970.Name = "Chk_PERVAL_G_annee_1970"
        Me.Chk_PERVAL_G_annee_1970.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_1970.TabIndex = 268
        Me.Chk_PERVAL_G_annee_1970.Text = "1948 - 1969"
        Me.Chk_PERVAL_G_annee_1970.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_1992
        '
        Me.Chk_PERVAL_G_annee_1992.AutoSize = True
        Me.Chk_PERVAL_G_annee_1992.Location = New System.Drawing.Point(339, 486)
        Me.Chk_PERVAL_G_annee_1992.Name = "Chk_PERVAL_G_annee_1992"
        Me.Chk_PERVAL_G_annee_1992.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_1992.TabIndex = 267
        Me.Chk_PERVAL_G_annee_1992.Text = "1992 - 2000"
        Me.Chk_PERVAL_G_annee_1992.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_annee_2001
        '
        Me.Chk_PERVAL_G_annee_2001.AutoSize = True
        Me.Chk_PERVAL_G_annee_2001.Location = New System.Drawing.Point(339, 463)
        Me.Chk_PERVAL_G_annee_2001.Name = "Chk_PERVAL_G_annee_2001"
        Me.Chk_PERVAL_G_annee_2001.Size = New System.Drawing.Size(77, 17)
        Me.Chk_PERVAL_G_annee_2001.TabIndex = 266
        Me.Chk_PERVAL_G_annee_2001.Text = "2001 - 2010"
        Me.Chk_PERVAL_G_annee_2001.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(347, 410)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(50, 13)
        Me.Label33.TabIndex = 262
        Me.Label33.Text = "Date de"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.MediumVioletRed
        Me.Label31.Location = New System.Drawing.Point(460, 406)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(122, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Bien déjà mis sur le marché"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(347, 423)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(106, 13)
        Me.Label32.TabIndex = 261
        Me.Label32.Text = "Construction - Année"
        '
        'Chk_PERVAL_G_PremiereVente_non
        '
        Me.Chk_PERVAL_G_PremiereVente_non.AutoSize = True
        Me.Chk_PERVAL_G_PremiereVente_non.Checked = True
        Me.Chk_PERVAL_G_PremiereVente_non.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_PERVAL_G_PremiereVente_non.Location = New System.Drawing.Point(658, 408)
        Me.Chk_PERVAL_G_PremiereVente_non.Name = "Chk_PERVAL_G_PremiereVente_non"
        Me.Chk_PERVAL_G_PremiereVente_non.Size = New System.Drawing.Size(47, 17)
        Me.Chk_PERVAL_G_PremiereVente_non.TabIndex = 265
        Me.Chk_PERVAL_G_PremiereVente_non.Text = "non"
        Me.Chk_PERVAL_G_PremiereVente_non.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(460, 427)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 52)
        Me.Label11.TabIndex = 260
        Me.Label11.Text = "uniquement au fût " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " et à la date des derniers" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " permis de construire " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "obtenus"
        '
        'Chk_PERVAL_G_PremiereVente_oui
        '
        Me.Chk_PERVAL_G_PremiereVente_oui.AutoSize = True
        Me.Chk_PERVAL_G_PremiereVente_oui.Location = New System.Drawing.Point(578, 408)
        Me.Chk_PERVAL_G_PremiereVente_oui.Name = "Chk_PERVAL_G_PremiereVente_oui"
        Me.Chk_PERVAL_G_PremiereVente_oui.Size = New System.Drawing.Size(41, 17)
        Me.Chk_PERVAL_G_PremiereVente_oui.TabIndex = 264
        Me.Chk_PERVAL_G_PremiereVente_oui.Text = "oui"
        Me.Chk_PERVAL_G_PremiereVente_oui.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(339, 408)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(101, 13)
        Me.Label12.TabIndex = 263
        Me.Label12.Text = "Première mise sur"
        '
        'Chk_PERVAL_G_Type_Divers
        '
        Me.Chk_PERVAL_G_Type_Divers.AutoSize = True
        Me.Chk_PERVAL_G_Type_Divers.Location = New System.Drawing.Point(158, 62)
        Me.Chk_PERVAL_G_Type_Divers.Name = "Chk_PERVAL_G_Type_Divers"
        Me.Chk_PERVAL_G_Type_Divers.Size = New System.Drawing.Size(54, 17)
        Me.Chk_PERVAL_G_Type_Divers.TabIndex = 63
        Me.Chk_PERVAL_G_Type_Divers.Text = "divers"
        Me.Chk_PERVAL_G_Type_Divers.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_Type_Emplacement2roues
        '
        Me.Chk_PERVAL_G_Type_Emplacement2roues.AutoSize = True
        Me.Chk_PERVAL_G_Type_Emplacement2roues.Location = New System.Drawing.Point(14, 55)
        Me.Chk_PERVAL_G_Type_Emplacement2roues.Name = "Chk_PERVAL_G_Type_Emplacement2roues"
        Me.Chk_PERVAL_G_Type_Emplacement2roues.Size = New System.Drawing.Size(131, 17)
        Me.Chk_PERVAL_G_Type_Emplacement2roues.TabIndex = 61
        Me.Chk_PERVAL_G_Type_Emplacement2roues.Text = "emplacement 2 roues"
        Me.Chk_PERVAL_G_Type_Emplacement2roues.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(28, 90)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 13)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "N° places N-1"
        '
        'Txt_PERVAL_G_Situation_SurfaceAssiette
        '
        Me.Txt_PERVAL_G_Situation_SurfaceAssiette.FormattingEnabled = True
        Me.Txt_PERVAL_G_Situation_SurfaceAssiette.Items.AddRange(New Object() {"Studio", "2", "3", "4", "5 p et +"})
        Me.Txt_PERVAL_G_Situation_SurfaceAssiette.Location = New System.Drawing.Point(336, 161)
        Me.Txt_PERVAL_G_Situation_SurfaceAssiette.Name = "Txt_PERVAL_G_Situation_SurfaceAssiette"
        Me.Txt_PERVAL_G_Situation_SurfaceAssiette.Size = New System.Drawing.Size(121, 21)
        Me.Txt_PERVAL_G_Situation_SurfaceAssiette.TabIndex = 68
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(249, 44)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 13)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "Situation dans lot"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(279, 161)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 26)
        Me.Label14.TabIndex = 69
        Me.Label14.Text = "Surface" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "assiette*"
        '
        'Chk_PERVAL_G_achevement_non
        '
        Me.Chk_PERVAL_G_achevement_non.AutoSize = True
        Me.Chk_PERVAL_G_achevement_non.Location = New System.Drawing.Point(19, 17)
        Me.Chk_PERVAL_G_achevement_non.Name = "Chk_PERVAL_G_achevement_non"
        Me.Chk_PERVAL_G_achevement_non.Size = New System.Drawing.Size(47, 17)
        Me.Chk_PERVAL_G_achevement_non.TabIndex = 62
        Me.Chk_PERVAL_G_achevement_non.Text = "non"
        Me.Chk_PERVAL_G_achevement_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_G_achevement_oui
        '
        Me.Chk_PERVAL_G_achevement_oui.AutoSize = True
        Me.Chk_PERVAL_G_achevement_oui.Checked = True
        Me.Chk_PERVAL_G_achevement_oui.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_PERVAL_G_achevement_oui.Location = New System.Drawing.Point(147, 17)
        Me.Chk_PERVAL_G_achevement_oui.Name = "Chk_PERVAL_G_achevement_oui"
        Me.Chk_PERVAL_G_achevement_oui.Size = New System.Drawing.Size(41, 17)
        Me.Chk_PERVAL_G_achevement_oui.TabIndex = 60
        Me.Chk_PERVAL_G_achevement_oui.Text = "oui"
        Me.Chk_PERVAL_G_achevement_oui.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(31, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(76, 13)
        Me.Label15.TabIndex = 61
        Me.Label15.Text = "Achevé ou fût"
        '
        'Btn_PERVAL_G_Imprimer
        '
        Me.Btn_PERVAL_G_Imprimer.BackColor = System.Drawing.Color.Transparent
        Me.Btn_PERVAL_G_Imprimer.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_PERVAL_G_Imprimer.Image = CType(resources.GetObject("Btn_PERVAL_G_Imprimer.Image"), System.Drawing.Image)
        Me.Btn_PERVAL_G_Imprimer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_PERVAL_G_Imprimer.ImageBorderColor = System.Drawing.Color.Fuchsia
        Me.Btn_PERVAL_G_Imprimer.Location = New System.Drawing.Point(622, 725)
        Me.Btn_PERVAL_G_Imprimer.Name = "Btn_PERVAL_G_Imprimer"
        Me.Btn_PERVAL_G_Imprimer.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Btn_PERVAL_G_Imprimer.Size = New System.Drawing.Size(156, 36)
        Me.Btn_PERVAL_G_Imprimer.TabIndex = 280
        Me.Btn_PERVAL_G_Imprimer.Text = "Imprimer"
        '
        'FramePERVALGarage
        '
        Me.ClientSize = New System.Drawing.Size(785, 806)
        Me.Controls.Add(Me.Btn_PERVAL_G_Imprimer)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_avant_1850)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_1914)
        Me.Controls.Add(Me.Txt_PERVAL_G_annee_construction)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_1850)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_2011)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_1981)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_1948)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_1970)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_1992)
        Me.Controls.Add(Me.Chk_PERVAL_G_annee_2001)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Chk_PERVAL_G_PremiereVente_non)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Chk_PERVAL_G_PremiereVente_oui)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Chk_PERVAL_G_Type_Divers)
        Me.Controls.Add(Me.Chk_PERVAL_G_Type_Emplacement2roues)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Txt_PERVAL_G_Situation_SurfaceAssiette)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Chk_PERVAL_G_achevement_non)
        Me.Controls.Add(Me.Chk_PERVAL_G_achevement_oui)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label69)
        Me.Controls.Add(Me.Txt_Perval_G_Adresse_Ville)
        Me.Controls.Add(Me.Txt_Perval_G_Adresse_CP)
        Me.Controls.Add(Me.Txt_Perval_G_Adresse_complementAdresse)
        Me.Controls.Add(Me.Txt_Perval_G_Adresse_adresse)
        Me.Controls.Add(Me.Txt_Perval_G_Adresse_complement)
        Me.Controls.Add(Me.Txt_Perval_G_Adresse_numero)
        Me.Controls.Add(Me.Btn_PERVAL_G_Valider)
        Me.Controls.Add(Me.Btn_PERVAL_G_Recuperer)
        Me.Controls.Add(Me.Txt_PERVAL_G_Situation_NiveauLot)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Txt_PERVAL_G_Situation_SurfaceLot)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Txt_PERVAL_G_Situation_NumLot)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Chk_PERVAL_G_Nbre_Places)
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "FramePERVALGarage"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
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
    Friend WithEvents Chk_PERVAL_G_viager_non As CheckBox
    Friend WithEvents Label38 As Label
    Friend WithEvents Chk_PERVAL_G_Libre_non As CheckBox
    Friend WithEvents Chk_PERVAL_G_viager_oui As CheckBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Chk_PERVAL_G_Libre_oui As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Txt_PERVAL_G_Observation As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Chk_PERVAL_G_Type_EmplacementCollectif As CheckBox
    Friend WithEvents Chk_PERVAL_G_Type_EmplacementCielOuvert As CheckBox
    Friend WithEvents Chk_PERVAL_G_Type_box As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label69 As Label
    Friend WithEvents Txt_Perval_G_Adresse_Ville As TextBox
    Friend WithEvents Txt_Perval_G_Adresse_CP As TextBox
    Friend WithEvents Txt_Perval_G_Adresse_complementAdresse As TextBox
    Friend WithEvents Txt_Perval_G_Adresse_adresse As TextBox
    Friend WithEvents Txt_Perval_G_Adresse_complement As TextBox
    Friend WithEvents Txt_Perval_G_Adresse_numero As TextBox
    Friend WithEvents Btn_PERVAL_G_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_PERVAL_G_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_PERVAL_G_Situation_NiveauLot As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Txt_PERVAL_G_Situation_SurfaceLot As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Txt_PERVAL_G_Situation_NumLot As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Chk_PERVAL_G_Nbre_Places As ComboBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Chk_PERVAL_G_Copro_non As CheckBox
    Friend WithEvents Chk_PERVAL_G_VenteEtatFuture_non As CheckBox
    Friend WithEvents Chk_PERVAL_G_Copro_oui As CheckBox
    Friend WithEvents Chk_PERVAL_G_VenteEtatFuture_oui As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_avant_1850 As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_1914 As CheckBox
    Friend WithEvents Txt_PERVAL_G_annee_construction As ComboBox
    Friend WithEvents Chk_PERVAL_G_annee_1850 As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_2011 As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_1981 As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_1948 As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_1970 As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_1992 As CheckBox
    Friend WithEvents Chk_PERVAL_G_annee_2001 As CheckBox
    Friend WithEvents Label33 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Chk_PERVAL_G_PremiereVente_non As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Chk_PERVAL_G_PremiereVente_oui As CheckBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Chk_PERVAL_G_Type_Divers As CheckBox
    Friend WithEvents Chk_PERVAL_G_Type_Emplacement2roues As CheckBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Txt_PERVAL_G_Situation_SurfaceAssiette As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Chk_PERVAL_G_achevement_non As CheckBox
    Friend WithEvents Chk_PERVAL_G_achevement_oui As CheckBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Btn_PERVAL_G_Imprimer As VIBlend.WinForms.Controls.vButton
End Class
