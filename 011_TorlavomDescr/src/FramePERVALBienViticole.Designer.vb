<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALBienViticole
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
        Me.components = New System.ComponentModel.Container()
        Me.Chk_PERVAL_V_viager_non = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_Occup_libre_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_V_viager_oui = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_Occup_libre_oui = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Txt_PERVAL_V_Observation = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Chk_Perval_V_Type_TerreSSBat = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Type_VigneSSTerre = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Type_BatSSTerre = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Txt_Perval_V_Adresse_Ville = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_V_Adresse_CP = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_V_Adresse_complementAdresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_V_Adresse_adresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_V_Adresse_complement = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_V_Adresse_numero = New System.Windows.Forms.TextBox()
        Me.Btn_PERVAL_V_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_PERVAL_V_Recuperer = New VIBlend.WinForms.Controls.vButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Chk_Perval_V_TerreV_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_V_UsageHab_Non = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_TerreV_Oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_V_UsageHab_Oui = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_TerreV_Appelation_non = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_TerreV_Appelation_oui = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_Vignes_oui = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_Vignes_Arrachage_non = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Vignes_non = New System.Windows.Forms.CheckBox()
        Me.Txt_Perval_V_Vignes_Age = New System.Windows.Forms.ComboBox()
        Me.Chk_Perval_V_Vignes_Arrachage_oui = New System.Windows.Forms.CheckBox()
        Me.Txt_Perval_V_Vignes_Cepage = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_Type_GrandePropViticole = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Type_DomaineViticole = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_V_UsageExploit_Non = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_V_Batiment_Surface = New System.Windows.Forms.ComboBox()
        Me.Txt_PERVAL_V_Batiment_Specialite = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_V_UsageExploit_Oui = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Txt_Perval_V_Vignes_PrcBlanc = New System.Windows.Forms.ComboBox()
        Me.Txt_Perval_V_Vignes_PrcRouge = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Chk_Perval_V_Vignes_Marque_non = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Vignes_Vinification_non = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Vignes_VQPRD = New System.Windows.Forms.CheckBox()
        Me.Txt_Perval_V_Vignes_NomMarque = New System.Windows.Forms.ComboBox()
        Me.Txt_Perval_V_Vignes_Appelation = New System.Windows.Forms.ComboBox()
        Me.Chk_Perval_V_Vignes_VDQS = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Vignes_Marque_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Vignes_AOC = New System.Windows.Forms.CheckBox()
        Me.Chk_Perval_V_Vignes_Vinification_oui = New System.Windows.Forms.CheckBox()
        Me.Txt_Perval_V_Vignes_SurfacePlante = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_V_Autre_TerreAgricole_Non = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface = New System.Windows.Forms.ComboBox()
        Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_V_Autre_TerreAgricole_oui = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Txt_Perval_V_TerreV_Surface = New System.Windows.Forms.ComboBox()
        Me.Btn_PERVAL_V_Imprimer = New VIBlend.WinForms.Controls.vButton()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chk_PERVAL_V_viager_non
        '
        Me.Chk_PERVAL_V_viager_non.AutoSize = True
        Me.Chk_PERVAL_V_viager_non.Location = New System.Drawing.Point(337, 52)
        Me.Chk_PERVAL_V_viager_non.Name = "Chk_PERVAL_V_viager_non"
        Me.Chk_PERVAL_V_viager_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_viager_non.TabIndex = 135
        Me.Chk_PERVAL_V_viager_non.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(355, 52)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(36, 13)
        Me.Label38.TabIndex = 133
        Me.Label38.Text = "Non   "
        '
        'Chk_Perval_V_Occup_libre_non
        '
        Me.Chk_Perval_V_Occup_libre_non.AutoSize = True
        Me.Chk_Perval_V_Occup_libre_non.Location = New System.Drawing.Point(208, 53)
        Me.Chk_Perval_V_Occup_libre_non.Name = "Chk_Perval_V_Occup_libre_non"
        Me.Chk_Perval_V_Occup_libre_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Occup_libre_non.TabIndex = 135
        Me.Chk_Perval_V_Occup_libre_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_V_viager_oui
        '
        Me.Chk_PERVAL_V_viager_oui.AutoSize = True
        Me.Chk_PERVAL_V_viager_oui.Location = New System.Drawing.Point(290, 52)
        Me.Chk_PERVAL_V_viager_oui.Name = "Chk_PERVAL_V_viager_oui"
        Me.Chk_PERVAL_V_viager_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_viager_oui.TabIndex = 134
        Me.Chk_PERVAL_V_viager_oui.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(8, 53)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(179, 13)
        Me.Label34.TabIndex = 131
        Me.Label34.Text = "Occupation libre  (vente libre) :   Oui"
        '
        'Chk_Perval_V_Occup_libre_oui
        '
        Me.Chk_Perval_V_Occup_libre_oui.AutoSize = True
        Me.Chk_Perval_V_Occup_libre_oui.Location = New System.Drawing.Point(193, 53)
        Me.Chk_Perval_V_Occup_libre_oui.Name = "Chk_Perval_V_Occup_libre_oui"
        Me.Chk_Perval_V_Occup_libre_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Occup_libre_oui.TabIndex = 132
        Me.Chk_Perval_V_Occup_libre_oui.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Chk_Perval_V_Occup_libre_oui)
        Me.GroupBox5.Controls.Add(Me.Chk_Perval_V_Occup_libre_non)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_V_viager_non)
        Me.GroupBox5.Controls.Add(Me.Label38)
        Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_V_viager_oui)
        Me.GroupBox5.Location = New System.Drawing.Point(643, 199)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(408, 85)
        Me.GroupBox5.TabIndex = 126
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Copropriété - Viager  "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Txt_PERVAL_V_Observation)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label69)
        Me.GroupBox2.Controls.Add(Me.Txt_Perval_V_Adresse_Ville)
        Me.GroupBox2.Controls.Add(Me.Txt_Perval_V_Adresse_CP)
        Me.GroupBox2.Controls.Add(Me.Txt_Perval_V_Adresse_complementAdresse)
        Me.GroupBox2.Controls.Add(Me.Txt_Perval_V_Adresse_adresse)
        Me.GroupBox2.Controls.Add(Me.Txt_Perval_V_Adresse_complement)
        Me.GroupBox2.Controls.Add(Me.Txt_Perval_V_Adresse_numero)
        Me.GroupBox2.Location = New System.Drawing.Point(643, 7)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 183)
        Me.GroupBox2.TabIndex = 127
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dossier"
        '
        'Txt_PERVAL_V_Observation
        '
        Me.Txt_PERVAL_V_Observation.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_PERVAL_V_Observation.Location = New System.Drawing.Point(87, 131)
        Me.Txt_PERVAL_V_Observation.Multiline = True
        Me.Txt_PERVAL_V_Observation.Name = "Txt_PERVAL_V_Observation"
        Me.Txt_PERVAL_V_Observation.Size = New System.Drawing.Size(313, 46)
        Me.Txt_PERVAL_V_Observation.TabIndex = 56
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Chk_Perval_V_Type_TerreSSBat)
        Me.GroupBox1.Controls.Add(Me.Chk_Perval_V_Type_VigneSSTerre)
        Me.GroupBox1.Controls.Add(Me.Chk_Perval_V_Type_BatSSTerre)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(87, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(313, 69)
        Me.GroupBox1.TabIndex = 55
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type "
        '
        'Chk_Perval_V_Type_TerreSSBat
        '
        Me.Chk_Perval_V_Type_TerreSSBat.AutoSize = True
        Me.Chk_Perval_V_Type_TerreSSBat.Location = New System.Drawing.Point(10, 14)
        Me.Chk_Perval_V_Type_TerreSSBat.Name = "Chk_Perval_V_Type_TerreSSBat"
        Me.Chk_Perval_V_Type_TerreSSBat.Size = New System.Drawing.Size(99, 17)
        Me.Chk_Perval_V_Type_TerreSSBat.TabIndex = 0
        Me.Chk_Perval_V_Type_TerreSSBat.Text = "Terre Sans bat."
        Me.Chk_Perval_V_Type_TerreSSBat.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Type_VigneSSTerre
        '
        Me.Chk_Perval_V_Type_VigneSSTerre.AutoSize = True
        Me.Chk_Perval_V_Type_VigneSSTerre.Location = New System.Drawing.Point(10, 30)
        Me.Chk_Perval_V_Type_VigneSSTerre.Name = "Chk_Perval_V_Type_VigneSSTerre"
        Me.Chk_Perval_V_Type_VigneSSTerre.Size = New System.Drawing.Size(90, 17)
        Me.Chk_Perval_V_Type_VigneSSTerre.TabIndex = 0
        Me.Chk_Perval_V_Type_VigneSSTerre.Text = "Vigne sans t."
        Me.Chk_Perval_V_Type_VigneSSTerre.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Type_BatSSTerre
        '
        Me.Chk_Perval_V_Type_BatSSTerre.AutoSize = True
        Me.Chk_Perval_V_Type_BatSSTerre.Location = New System.Drawing.Point(124, 14)
        Me.Chk_Perval_V_Type_BatSSTerre.Name = "Chk_Perval_V_Type_BatSSTerre"
        Me.Chk_Perval_V_Type_BatSSTerre.Size = New System.Drawing.Size(130, 17)
        Me.Chk_Perval_V_Type_BatSSTerre.TabIndex = 0
        Me.Chk_Perval_V_Type_BatSSTerre.Text = "Bâtiment(s) sans t."
        Me.Chk_Perval_V_Type_BatSSTerre.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(6, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "observation"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Comp. Adresse"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Ville"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(49, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "C. P."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(2, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Adresse"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Complément"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(0, 8)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(42, 13)
        Me.Label69.TabIndex = 28
        Me.Label69.Text = "numéro"
        '
        'Txt_Perval_V_Adresse_Ville
        '
        Me.Txt_Perval_V_Adresse_Ville.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Adresse_Ville.Location = New System.Drawing.Point(87, 14)
        Me.Txt_Perval_V_Adresse_Ville.Name = "Txt_Perval_V_Adresse_Ville"
        Me.Txt_Perval_V_Adresse_Ville.Size = New System.Drawing.Size(313, 20)
        Me.Txt_Perval_V_Adresse_Ville.TabIndex = 46
        '
        'Txt_Perval_V_Adresse_CP
        '
        Me.Txt_Perval_V_Adresse_CP.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Adresse_CP.Location = New System.Drawing.Point(87, 35)
        Me.Txt_Perval_V_Adresse_CP.Name = "Txt_Perval_V_Adresse_CP"
        Me.Txt_Perval_V_Adresse_CP.Size = New System.Drawing.Size(313, 20)
        Me.Txt_Perval_V_Adresse_CP.TabIndex = 47
        '
        'Txt_Perval_V_Adresse_complementAdresse
        '
        Me.Txt_Perval_V_Adresse_complementAdresse.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Adresse_complementAdresse.Location = New System.Drawing.Point(87, 56)
        Me.Txt_Perval_V_Adresse_complementAdresse.Name = "Txt_Perval_V_Adresse_complementAdresse"
        Me.Txt_Perval_V_Adresse_complementAdresse.Size = New System.Drawing.Size(313, 20)
        Me.Txt_Perval_V_Adresse_complementAdresse.TabIndex = 48
        '
        'Txt_Perval_V_Adresse_adresse
        '
        Me.Txt_Perval_V_Adresse_adresse.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Adresse_adresse.Location = New System.Drawing.Point(87, 14)
        Me.Txt_Perval_V_Adresse_adresse.Multiline = True
        Me.Txt_Perval_V_Adresse_adresse.Name = "Txt_Perval_V_Adresse_adresse"
        Me.Txt_Perval_V_Adresse_adresse.Size = New System.Drawing.Size(313, 20)
        Me.Txt_Perval_V_Adresse_adresse.TabIndex = 50
        '
        'Txt_Perval_V_Adresse_complement
        '
        Me.Txt_Perval_V_Adresse_complement.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Adresse_complement.Location = New System.Drawing.Point(87, 98)
        Me.Txt_Perval_V_Adresse_complement.Multiline = True
        Me.Txt_Perval_V_Adresse_complement.Name = "Txt_Perval_V_Adresse_complement"
        Me.Txt_Perval_V_Adresse_complement.Size = New System.Drawing.Size(313, 27)
        Me.Txt_Perval_V_Adresse_complement.TabIndex = 51
        '
        'Txt_Perval_V_Adresse_numero
        '
        Me.Txt_Perval_V_Adresse_numero.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Adresse_numero.Location = New System.Drawing.Point(87, 3)
        Me.Txt_Perval_V_Adresse_numero.Multiline = True
        Me.Txt_Perval_V_Adresse_numero.Name = "Txt_Perval_V_Adresse_numero"
        Me.Txt_Perval_V_Adresse_numero.Size = New System.Drawing.Size(117, 20)
        Me.Txt_Perval_V_Adresse_numero.TabIndex = 49
        '
        'Btn_PERVAL_V_Valider
        '
        Me.Btn_PERVAL_V_Valider.BackColor = System.Drawing.Color.PaleGreen
        Me.Btn_PERVAL_V_Valider.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.ButtonPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.ButtonPressedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.ButtonSelectedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.ButtonSelectedTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.FormTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.MdiButtonPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.MdiButtonPressedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.MdiButtonSelectedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.MdiButtonSelectedTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Valider.ColorScheme.UseFormColors = True
        Me.Btn_PERVAL_V_Valider.ColorScheme.UseSystemColors = False
        Me.Btn_PERVAL_V_Valider.Enabled = False
        Me.Btn_PERVAL_V_Valider.Location = New System.Drawing.Point(972, 286)
        Me.Btn_PERVAL_V_Valider.Name = "Btn_PERVAL_V_Valider"
        Me.Btn_PERVAL_V_Valider.RoundedConers.BottomLeft = False
        Me.Btn_PERVAL_V_Valider.RoundedConers.BottomRight = False
        Me.Btn_PERVAL_V_Valider.RoundedConers.Radius = 3
        Me.Btn_PERVAL_V_Valider.RoundedConers.TopLeft = False
        Me.Btn_PERVAL_V_Valider.RoundedConers.TopRight = False
        Me.Btn_PERVAL_V_Valider.Shape = VIBlend.WinForms.Controls.enButtonShapes.RoundedRectangle
        Me.Btn_PERVAL_V_Valider.Size = New System.Drawing.Size(75, 64)
        Me.Btn_PERVAL_V_Valider.Style = VIBlend.WinForms.Controls.enColorStyle.Custom
        Me.Btn_PERVAL_V_Valider.TabIndex = 129
        Me.Btn_PERVAL_V_Valider.Text = "Valider"
        Me.Btn_PERVAL_V_Valider.Theme = VIBlend.WinForms.Controls.enThemes.Office2010Silver
        '
        'Btn_PERVAL_V_Recuperer
        '
        Me.Btn_PERVAL_V_Recuperer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.ButtonPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.ButtonPressedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.ButtonSelectedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.ButtonSelectedTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.FormTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.MdiButtonPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.MdiButtonPressedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.MdiButtonSelectedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.MdiButtonSelectedTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.UseFormColors = True
        Me.Btn_PERVAL_V_Recuperer.ColorScheme.UseSystemColors = False
        Me.Btn_PERVAL_V_Recuperer.Location = New System.Drawing.Point(972, 199)
        Me.Btn_PERVAL_V_Recuperer.Name = "Btn_PERVAL_V_Recuperer"
        Me.Btn_PERVAL_V_Recuperer.RoundedConers.BottomLeft = False
        Me.Btn_PERVAL_V_Recuperer.RoundedConers.BottomRight = False
        Me.Btn_PERVAL_V_Recuperer.RoundedConers.Radius = 3
        Me.Btn_PERVAL_V_Recuperer.RoundedConers.TopLeft = False
        Me.Btn_PERVAL_V_Recuperer.RoundedConers.TopRight = False
        Me.Btn_PERVAL_V_Recuperer.Shape = VIBlend.WinForms.Controls.enButtonShapes.RoundedRectangle
        Me.Btn_PERVAL_V_Recuperer.Size = New System.Drawing.Size(75, 81)
        Me.Btn_PERVAL_V_Recuperer.Style = VIBlend.WinForms.Controls.enColorStyle.Custom
        Me.Btn_PERVAL_V_Recuperer.TabIndex = 128
        Me.Btn_PERVAL_V_Recuperer.Text = "Récupérer"
        Me.Btn_PERVAL_V_Recuperer.Theme = VIBlend.WinForms.Controls.enThemes.Office2010Silver
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_TerreV_non)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_UsageHab_Non)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_TerreV_Oui)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_UsageHab_Oui)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_TerreV_Appelation_non)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_TerreV_Appelation_oui)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_oui)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_Arrachage_non)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_non)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_Vignes_Age)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_Arrachage_oui)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_Vignes_Cepage)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Type_GrandePropViticole)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Type_DomaineViticole)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_UsageExploit_Non)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_V_Batiment_Surface)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_V_Batiment_Specialite)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_UsageExploit_Oui)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_Vignes_PrcBlanc)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_Vignes_PrcRouge)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_Marque_non)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_Vinification_non)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_VQPRD)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_Vignes_NomMarque)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_Vignes_Appelation)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_VDQS)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_Marque_oui)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_AOC)
        Me.GroupBox3.Controls.Add(Me.Chk_Perval_V_Vignes_Vinification_oui)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_Vignes_SurfacePlante)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_Autre_TerreAgricole_Non)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface)
        Me.GroupBox3.Controls.Add(Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui)
        Me.GroupBox3.Controls.Add(Me.Chk_PERVAL_V_Autre_TerreAgricole_oui)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Txt_Perval_V_TerreV_Surface)
        Me.GroupBox3.Location = New System.Drawing.Point(2, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(629, 354)
        Me.GroupBox3.TabIndex = 130
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Bien"
        '
        'Chk_Perval_V_TerreV_non
        '
        Me.Chk_Perval_V_TerreV_non.AutoSize = True
        Me.Chk_Perval_V_TerreV_non.Location = New System.Drawing.Point(146, 20)
        Me.Chk_Perval_V_TerreV_non.Name = "Chk_Perval_V_TerreV_non"
        Me.Chk_Perval_V_TerreV_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_TerreV_non.TabIndex = 133
        Me.Chk_Perval_V_TerreV_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_V_UsageHab_Non
        '
        Me.Chk_PERVAL_V_UsageHab_Non.AutoSize = True
        Me.Chk_PERVAL_V_UsageHab_Non.Location = New System.Drawing.Point(146, 228)
        Me.Chk_PERVAL_V_UsageHab_Non.Name = "Chk_PERVAL_V_UsageHab_Non"
        Me.Chk_PERVAL_V_UsageHab_Non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_UsageHab_Non.TabIndex = 133
        Me.Chk_PERVAL_V_UsageHab_Non.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_TerreV_Oui
        '
        Me.Chk_Perval_V_TerreV_Oui.AutoSize = True
        Me.Chk_Perval_V_TerreV_Oui.Location = New System.Drawing.Point(114, 20)
        Me.Chk_Perval_V_TerreV_Oui.Name = "Chk_Perval_V_TerreV_Oui"
        Me.Chk_Perval_V_TerreV_Oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_TerreV_Oui.TabIndex = 132
        Me.Chk_Perval_V_TerreV_Oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_V_UsageHab_Oui
        '
        Me.Chk_PERVAL_V_UsageHab_Oui.AutoSize = True
        Me.Chk_PERVAL_V_UsageHab_Oui.Location = New System.Drawing.Point(114, 228)
        Me.Chk_PERVAL_V_UsageHab_Oui.Name = "Chk_PERVAL_V_UsageHab_Oui"
        Me.Chk_PERVAL_V_UsageHab_Oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_UsageHab_Oui.TabIndex = 132
        Me.Chk_PERVAL_V_UsageHab_Oui.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(130, 53)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(36, 13)
        Me.Label33.TabIndex = 130
        Me.Label33.Text = "Non   "
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(130, 485)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(36, 13)
        Me.Label31.TabIndex = 132
        Me.Label31.Text = "Non   "
        '
        'Chk_Perval_V_TerreV_Appelation_non
        '
        Me.Chk_Perval_V_TerreV_Appelation_non.AutoSize = True
        Me.Chk_Perval_V_TerreV_Appelation_non.Location = New System.Drawing.Point(146, 485)
        Me.Chk_Perval_V_TerreV_Appelation_non.Name = "Chk_Perval_V_TerreV_Appelation_non"
        Me.Chk_Perval_V_TerreV_Appelation_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_TerreV_Appelation_non.TabIndex = 133
        Me.Chk_Perval_V_TerreV_Appelation_non.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(11, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(94, 13)
        Me.Label11.TabIndex = 131
        Me.Label11.Text = "Terre viticole   Oui"
        '
        'Chk_Perval_V_TerreV_Appelation_oui
        '
        Me.Chk_Perval_V_TerreV_Appelation_oui.AutoSize = True
        Me.Chk_Perval_V_TerreV_Appelation_oui.Location = New System.Drawing.Point(114, 485)
        Me.Chk_Perval_V_TerreV_Appelation_oui.Name = "Chk_Perval_V_TerreV_Appelation_oui"
        Me.Chk_Perval_V_TerreV_Appelation_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_TerreV_Appelation_oui.TabIndex = 132
        Me.Chk_Perval_V_TerreV_Appelation_oui.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(2, 339)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Champ"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(11, 485)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(111, 26)
        Me.Label7.TabIndex = 131
        Me.Label7.Text = "Appellation du terroir :   " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Oui"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(11, 228)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 13)
        Me.Label1.TabIndex = 131
        Me.Label1.Text = "Usage exclus. habitation :   Oui"
        '
        'Chk_Perval_V_Vignes_oui
        '
        Me.Chk_Perval_V_Vignes_oui.AutoSize = True
        Me.Chk_Perval_V_Vignes_oui.Location = New System.Drawing.Point(114, 304)
        Me.Chk_Perval_V_Vignes_oui.Name = "Chk_Perval_V_Vignes_oui"
        Me.Chk_Perval_V_Vignes_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_oui.TabIndex = 131
        Me.Chk_Perval_V_Vignes_oui.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(2, 453)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(101, 13)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "Vignes secondaires:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 215)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(114, 13)
        Me.Label13.TabIndex = 52
        Me.Label13.Text = "Bâtiment(s) agricole(s) :"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(11, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 13)
        Me.Label9.TabIndex = 131
        Me.Label9.Text = "Vignes       Oui"
        '
        'Chk_Perval_V_Vignes_Arrachage_non
        '
        Me.Chk_Perval_V_Vignes_Arrachage_non.AutoSize = True
        Me.Chk_Perval_V_Vignes_Arrachage_non.Location = New System.Drawing.Point(146, 304)
        Me.Chk_Perval_V_Vignes_Arrachage_non.Name = "Chk_Perval_V_Vignes_Arrachage_non"
        Me.Chk_Perval_V_Vignes_Arrachage_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_Arrachage_non.TabIndex = 133
        Me.Chk_Perval_V_Vignes_Arrachage_non.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Vignes_non
        '
        Me.Chk_Perval_V_Vignes_non.AutoSize = True
        Me.Chk_Perval_V_Vignes_non.Location = New System.Drawing.Point(146, 52)
        Me.Chk_Perval_V_Vignes_non.Name = "Chk_Perval_V_Vignes_non"
        Me.Chk_Perval_V_Vignes_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_non.TabIndex = 133
        Me.Chk_Perval_V_Vignes_non.UseVisualStyleBackColor = True
        '
        'Txt_Perval_V_Vignes_Age
        '
        Me.Txt_Perval_V_Vignes_Age.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Vignes_Age.FormattingEnabled = True
        Me.Txt_Perval_V_Vignes_Age.Location = New System.Drawing.Point(322, 139)
        Me.Txt_Perval_V_Vignes_Age.Name = "Txt_Perval_V_Vignes_Age"
        Me.Txt_Perval_V_Vignes_Age.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_Vignes_Age.TabIndex = 79
        '
        'Chk_Perval_V_Vignes_Arrachage_oui
        '
        Me.Chk_Perval_V_Vignes_Arrachage_oui.AutoSize = True
        Me.Chk_Perval_V_Vignes_Arrachage_oui.Location = New System.Drawing.Point(114, 304)
        Me.Chk_Perval_V_Vignes_Arrachage_oui.Name = "Chk_Perval_V_Vignes_Arrachage_oui"
        Me.Chk_Perval_V_Vignes_Arrachage_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_Arrachage_oui.TabIndex = 132
        Me.Chk_Perval_V_Vignes_Arrachage_oui.UseVisualStyleBackColor = True
        '
        'Txt_Perval_V_Vignes_Cepage
        '
        Me.Txt_Perval_V_Vignes_Cepage.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Vignes_Cepage.FormattingEnabled = True
        Me.Txt_Perval_V_Vignes_Cepage.Location = New System.Drawing.Point(322, 117)
        Me.Txt_Perval_V_Vignes_Cepage.Name = "Txt_Perval_V_Vignes_Cepage"
        Me.Txt_Perval_V_Vignes_Cepage.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_Vignes_Cepage.TabIndex = 78
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(114, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 13)
        Me.Label15.TabIndex = 46
        Me.Label15.Text = "Sous : "
        '
        'Chk_Perval_V_Type_GrandePropViticole
        '
        Me.Chk_Perval_V_Type_GrandePropViticole.AutoSize = True
        Me.Chk_Perval_V_Type_GrandePropViticole.Location = New System.Drawing.Point(318, 1)
        Me.Chk_Perval_V_Type_GrandePropViticole.Name = "Chk_Perval_V_Type_GrandePropViticole"
        Me.Chk_Perval_V_Type_GrandePropViticole.Size = New System.Drawing.Size(126, 17)
        Me.Chk_Perval_V_Type_GrandePropViticole.TabIndex = 2
        Me.Chk_Perval_V_Type_GrandePropViticole.Text = "Grande prop. viticole"
        Me.Chk_Perval_V_Type_GrandePropViticole.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Type_DomaineViticole
        '
        Me.Chk_Perval_V_Type_DomaineViticole.AutoSize = True
        Me.Chk_Perval_V_Type_DomaineViticole.Location = New System.Drawing.Point(164, 1)
        Me.Chk_Perval_V_Type_DomaineViticole.Name = "Chk_Perval_V_Type_DomaineViticole"
        Me.Chk_Perval_V_Type_DomaineViticole.Size = New System.Drawing.Size(127, 17)
        Me.Chk_Perval_V_Type_DomaineViticole.TabIndex = 2
        Me.Chk_Perval_V_Type_DomaineViticole.Text = "Domaine viticole"
        Me.Chk_Perval_V_Type_DomaineViticole.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(11, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(38, 13)
        Me.Label17.TabIndex = 131
        Me.Label17.Text = "Type "
        '
        'Chk_PERVAL_V_UsageExploit_Non
        '
        Me.Chk_PERVAL_V_UsageExploit_Non.AutoSize = True
        Me.Chk_PERVAL_V_UsageExploit_Non.Location = New System.Drawing.Point(146, 243)
        Me.Chk_PERVAL_V_UsageExploit_Non.Name = "Chk_PERVAL_V_UsageExploit_Non"
        Me.Chk_PERVAL_V_UsageExploit_Non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_UsageExploit_Non.TabIndex = 133
        Me.Chk_PERVAL_V_UsageExploit_Non.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_V_Batiment_Surface
        '
        Me.Txt_PERVAL_V_Batiment_Surface.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_PERVAL_V_Batiment_Surface.FormattingEnabled = True
        Me.Txt_PERVAL_V_Batiment_Surface.Location = New System.Drawing.Point(122, 258)
        Me.Txt_PERVAL_V_Batiment_Surface.Name = "Txt_PERVAL_V_Batiment_Surface"
        Me.Txt_PERVAL_V_Batiment_Surface.Size = New System.Drawing.Size(110, 21)
        Me.Txt_PERVAL_V_Batiment_Surface.TabIndex = 76
        '
        'Txt_PERVAL_V_Batiment_Specialite
        '
        Me.Txt_PERVAL_V_Batiment_Specialite.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_PERVAL_V_Batiment_Specialite.FormattingEnabled = True
        Me.Txt_PERVAL_V_Batiment_Specialite.Location = New System.Drawing.Point(10, 259)
        Me.Txt_PERVAL_V_Batiment_Specialite.Name = "Txt_PERVAL_V_Batiment_Specialite"
        Me.Txt_PERVAL_V_Batiment_Specialite.Size = New System.Drawing.Size(110, 21)
        Me.Txt_PERVAL_V_Batiment_Specialite.TabIndex = 76
        '
        'Chk_PERVAL_V_UsageExploit_Oui
        '
        Me.Chk_PERVAL_V_UsageExploit_Oui.AutoSize = True
        Me.Chk_PERVAL_V_UsageExploit_Oui.Location = New System.Drawing.Point(114, 243)
        Me.Chk_PERVAL_V_UsageExploit_Oui.Name = "Chk_PERVAL_V_UsageExploit_Oui"
        Me.Chk_PERVAL_V_UsageExploit_Oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_UsageExploit_Oui.TabIndex = 132
        Me.Chk_PERVAL_V_UsageExploit_Oui.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(130, 37)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(36, 13)
        Me.Label12.TabIndex = 130
        Me.Label12.Text = "Non   "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(130, 227)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 13)
        Me.Label16.TabIndex = 130
        Me.Label16.Text = "Non   "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(320, 99)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 13)
        Me.Label21.TabIndex = 48
        Me.Label21.Text = "Prc Blanc"
        '
        'Txt_Perval_V_Vignes_PrcBlanc
        '
        Me.Txt_Perval_V_Vignes_PrcBlanc.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Vignes_PrcBlanc.FormattingEnabled = True
        Me.Txt_Perval_V_Vignes_PrcBlanc.Location = New System.Drawing.Point(432, 96)
        Me.Txt_Perval_V_Vignes_PrcBlanc.Name = "Txt_Perval_V_Vignes_PrcBlanc"
        Me.Txt_Perval_V_Vignes_PrcBlanc.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_Vignes_PrcBlanc.TabIndex = 81
        '
        'Txt_Perval_V_Vignes_PrcRouge
        '
        Me.Txt_Perval_V_Vignes_PrcRouge.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Vignes_PrcRouge.FormattingEnabled = True
        Me.Txt_Perval_V_Vignes_PrcRouge.Location = New System.Drawing.Point(432, 74)
        Me.Txt_Perval_V_Vignes_PrcRouge.Name = "Txt_Perval_V_Vignes_PrcRouge"
        Me.Txt_Perval_V_Vignes_PrcRouge.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_Vignes_PrcRouge.TabIndex = 80
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(320, 33)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(84, 13)
        Me.Label26.TabIndex = 47
        Me.Label26.Text = "Fournisseur VQPRD"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(320, 77)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 13)
        Me.Label24.TabIndex = 47
        Me.Label24.Text = "Prc Rouge"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(320, 55)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(36, 13)
        Me.Label23.TabIndex = 47
        Me.Label23.Text = "Marque"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(320, 11)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 13)
        Me.Label22.TabIndex = 47
        Me.Label22.Text = "Appellation"
        '
        'Chk_Perval_V_Vignes_Marque_non
        '
        Me.Chk_Perval_V_Vignes_Marque_non.AutoSize = True
        Me.Chk_Perval_V_Vignes_Marque_non.Location = New System.Drawing.Point(550, 53)
        Me.Chk_Perval_V_Vignes_Marque_non.Name = "Chk_Perval_V_Vignes_Marque_non"
        Me.Chk_Perval_V_Vignes_Marque_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_Marque_non.TabIndex = 133
        Me.Chk_Perval_V_Vignes_Marque_non.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Vignes_Vinification_non
        '
        Me.Chk_Perval_V_Vignes_Vinification_non.AutoSize = True
        Me.Chk_Perval_V_Vignes_Vinification_non.Location = New System.Drawing.Point(551, 32)
        Me.Chk_Perval_V_Vignes_Vinification_non.Name = "Chk_Perval_V_Vignes_Vinification_non"
        Me.Chk_Perval_V_Vignes_Vinification_non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_Vinification_non.TabIndex = 133
        Me.Chk_Perval_V_Vignes_Vinification_non.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Vignes_VQPRD
        '
        Me.Chk_Perval_V_Vignes_VQPRD.AutoSize = True
        Me.Chk_Perval_V_Vignes_VQPRD.Location = New System.Drawing.Point(551, 99)
        Me.Chk_Perval_V_Vignes_VQPRD.Name = "Chk_Perval_V_Vignes_VQPRD"
        Me.Chk_Perval_V_Vignes_VQPRD.Size = New System.Drawing.Size(57, 17)
        Me.Chk_Perval_V_Vignes_VQPRD.TabIndex = 132
        Me.Chk_Perval_V_Vignes_VQPRD.Text = "VQPRD"
        Me.Chk_Perval_V_Vignes_VQPRD.UseVisualStyleBackColor = True
        '
        'Txt_Perval_V_Vignes_NomMarque
        '
        Me.Txt_Perval_V_Vignes_NomMarque.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Vignes_NomMarque.FormattingEnabled = True
        Me.Txt_Perval_V_Vignes_NomMarque.Location = New System.Drawing.Point(432, 52)
        Me.Txt_Perval_V_Vignes_NomMarque.Name = "Txt_Perval_V_Vignes_NomMarque"
        Me.Txt_Perval_V_Vignes_NomMarque.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_Vignes_NomMarque.TabIndex = 79
        '
        'Txt_Perval_V_Vignes_Appelation
        '
        Me.Txt_Perval_V_Vignes_Appelation.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Vignes_Appelation.FormattingEnabled = True
        Me.Txt_Perval_V_Vignes_Appelation.Location = New System.Drawing.Point(432, 8)
        Me.Txt_Perval_V_Vignes_Appelation.Name = "Txt_Perval_V_Vignes_Appelation"
        Me.Txt_Perval_V_Vignes_Appelation.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_Vignes_Appelation.TabIndex = 77
        '
        'Chk_Perval_V_Vignes_VDQS
        '
        Me.Chk_Perval_V_Vignes_VDQS.AutoSize = True
        Me.Chk_Perval_V_Vignes_VDQS.Location = New System.Drawing.Point(551, 88)
        Me.Chk_Perval_V_Vignes_VDQS.Name = "Chk_Perval_V_Vignes_VDQS"
        Me.Chk_Perval_V_Vignes_VDQS.Size = New System.Drawing.Size(56, 17)
        Me.Chk_Perval_V_Vignes_VDQS.TabIndex = 132
        Me.Chk_Perval_V_Vignes_VDQS.Text = "VDQS"
        Me.Chk_Perval_V_Vignes_VDQS.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Vignes_Marque_oui
        '
        Me.Chk_Perval_V_Vignes_Marque_oui.AutoSize = True
        Me.Chk_Perval_V_Vignes_Marque_oui.Location = New System.Drawing.Point(550, 42)
        Me.Chk_Perval_V_Vignes_Marque_oui.Name = "Chk_Perval_V_Vignes_Marque_oui"
        Me.Chk_Perval_V_Vignes_Marque_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_Marque_oui.TabIndex = 132
        Me.Chk_Perval_V_Vignes_Marque_oui.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Vignes_AOC
        '
        Me.Chk_Perval_V_Vignes_AOC.AutoSize = True
        Me.Chk_Perval_V_Vignes_AOC.Location = New System.Drawing.Point(551, 77)
        Me.Chk_Perval_V_Vignes_AOC.Name = "Chk_Perval_V_Vignes_AOC"
        Me.Chk_Perval_V_Vignes_AOC.Size = New System.Drawing.Size(47, 17)
        Me.Chk_Perval_V_Vignes_AOC.TabIndex = 132
        Me.Chk_Perval_V_Vignes_AOC.Text = "AOC"
        Me.Chk_Perval_V_Vignes_AOC.UseVisualStyleBackColor = True
        '
        'Chk_Perval_V_Vignes_Vinification_oui
        '
        Me.Chk_Perval_V_Vignes_Vinification_oui.AutoSize = True
        Me.Chk_Perval_V_Vignes_Vinification_oui.Location = New System.Drawing.Point(550, 21)
        Me.Chk_Perval_V_Vignes_Vinification_oui.Name = "Chk_Perval_V_Vignes_Vinification_oui"
        Me.Chk_Perval_V_Vignes_Vinification_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_Perval_V_Vignes_Vinification_oui.TabIndex = 132
        Me.Chk_Perval_V_Vignes_Vinification_oui.UseVisualStyleBackColor = True
        '
        'Txt_Perval_V_Vignes_SurfacePlante
        '
        Me.Txt_Perval_V_Vignes_SurfacePlante.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_Vignes_SurfacePlante.FormattingEnabled = True
        Me.Txt_Perval_V_Vignes_SurfacePlante.Location = New System.Drawing.Point(322, 161)
        Me.Txt_Perval_V_Vignes_SurfacePlante.Name = "Txt_Perval_V_Vignes_SurfacePlante"
        Me.Txt_Perval_V_Vignes_SurfacePlante.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_Vignes_SurfacePlante.TabIndex = 80
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(320, 141)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 13)
        Me.Label25.TabIndex = 47
        Me.Label25.Text = "Age"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(320, 163)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 13)
        Me.Label18.TabIndex = 47
        Me.Label18.Text = "Surface plantée (ha)"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(320, 119)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(44, 13)
        Me.Label29.TabIndex = 47
        Me.Label29.Text = "cépage"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(11, 417)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(143, 13)
        Me.Label27.TabIndex = 131
        Me.Label27.Text = "Parcelle(s) bois. autre culture : "
        '
        'Chk_PERVAL_V_Autre_ParcelleBoisee_Non
        '
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non.AutoSize = True
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non.Location = New System.Drawing.Point(146, 417)
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non.Name = "Chk_PERVAL_V_Autre_ParcelleBoisee_Non"
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non.TabIndex = 133
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_V_Autre_TerreAgricole_Non
        '
        Me.Chk_PERVAL_V_Autre_TerreAgricole_Non.AutoSize = True
        Me.Chk_PERVAL_V_Autre_TerreAgricole_Non.Location = New System.Drawing.Point(146, 393)
        Me.Chk_PERVAL_V_Autre_TerreAgricole_Non.Name = "Chk_PERVAL_V_Autre_TerreAgricole_Non"
        Me.Chk_PERVAL_V_Autre_TerreAgricole_Non.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_Autre_TerreAgricole_Non.TabIndex = 133
        Me.Chk_PERVAL_V_Autre_TerreAgricole_Non.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_V_Autre_ParcelleBoisee_Surface
        '
        Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface.FormattingEnabled = True
        Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface.Location = New System.Drawing.Point(11, 432)
        Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface.Name = "Txt_PERVAL_V_Autre_ParcelleBoisee_Surface"
        Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface.Size = New System.Drawing.Size(110, 21)
        Me.Txt_PERVAL_V_Autre_ParcelleBoisee_Surface.TabIndex = 76
        '
        'Txt_PERVAL_V_Autre_TerreAgricole_Surface
        '
        Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface.FormattingEnabled = True
        Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface.Location = New System.Drawing.Point(11, 308)
        Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface.Name = "Txt_PERVAL_V_Autre_TerreAgricole_Surface"
        Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface.Size = New System.Drawing.Size(110, 21)
        Me.Txt_PERVAL_V_Autre_TerreAgricole_Surface.TabIndex = 76
        '
        'Chk_PERVAL_V_Autre_ParcelleBoisee_Oui
        '
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui.AutoSize = True
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui.Location = New System.Drawing.Point(114, 417)
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui.Name = "Chk_PERVAL_V_Autre_ParcelleBoisee_Oui"
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui.TabIndex = 132
        Me.Chk_PERVAL_V_Autre_ParcelleBoisee_Oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_V_Autre_TerreAgricole_oui
        '
        Me.Chk_PERVAL_V_Autre_TerreAgricole_oui.AutoSize = True
        Me.Chk_PERVAL_V_Autre_TerreAgricole_oui.Location = New System.Drawing.Point(114, 392)
        Me.Chk_PERVAL_V_Autre_TerreAgricole_oui.Name = "Chk_PERVAL_V_Autre_TerreAgricole_oui"
        Me.Chk_PERVAL_V_Autre_TerreAgricole_oui.Size = New System.Drawing.Size(15, 14)
        Me.Chk_PERVAL_V_Autre_TerreAgricole_oui.TabIndex = 132
        Me.Chk_PERVAL_V_Autre_TerreAgricole_oui.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(11, 393)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(64, 13)
        Me.Label30.TabIndex = 131
        Me.Label30.Text = "Terre agric. : "
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(130, 393)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(36, 13)
        Me.Label28.TabIndex = 130
        Me.Label28.Text = "Non   "
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(2, 294)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(99, 13)
        Me.Label19.TabIndex = 45
        Me.Label19.Text = "Terre(s) agricole(s) : "
        '
        'Txt_Perval_V_TerreV_Surface
        '
        Me.Txt_Perval_V_TerreV_Surface.BackColor = System.Drawing.Color.PeachPuff
        Me.Txt_Perval_V_TerreV_Surface.FormattingEnabled = True
        Me.Txt_Perval_V_TerreV_Surface.Location = New System.Drawing.Point(11, 354)
        Me.Txt_Perval_V_TerreV_Surface.Name = "Txt_Perval_V_TerreV_Surface"
        Me.Txt_Perval_V_TerreV_Surface.Size = New System.Drawing.Size(110, 21)
        Me.Txt_Perval_V_TerreV_Surface.TabIndex = 62
        '
        'Btn_PERVAL_V_Imprimer
        '
        Me.Btn_PERVAL_V_Imprimer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.ButtonPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.ButtonPressedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.ButtonSelectedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.ButtonSelectedTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.FormTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.MdiButtonPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.MdiButtonPressedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.MdiButtonSelectedColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.MdiButtonSelectedTextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.UseFormColors = True
        Me.Btn_PERVAL_V_Imprimer.ColorScheme.UseSystemColors = False
        Me.Btn_PERVAL_V_Imprimer.Location = New System.Drawing.Point(972, 108)
        Me.Btn_PERVAL_V_Imprimer.Name = "Btn_PERVAL_V_Imprimer"
        Me.Btn_PERVAL_V_Imprimer.RoundedConers.BottomLeft = False
        Me.Btn_PERVAL_V_Imprimer.RoundedConers.BottomRight = False
        Me.Btn_PERVAL_V_Imprimer.RoundedConers.Radius = 3
        Me.Btn_PERVAL_V_Imprimer.RoundedConers.TopLeft = False
        Me.Btn_PERVAL_V_Imprimer.RoundedConers.TopRight = False
        Me.Btn_PERVAL_V_Imprimer.Shape = VIBlend.WinForms.Controls.enButtonShapes.RoundedRectangle
        Me.Btn_PERVAL_V_Imprimer.Size = New System.Drawing.Size(75, 81)
        Me.Btn_PERVAL_V_Imprimer.Style = VIBlend.WinForms.Controls.enColorStyle.Custom
        Me.Btn_PERVAL_V_Imprimer.TabIndex = 128
        Me.Btn_PERVAL_V_Imprimer.Text = "Imprimer"
        Me.Btn_PERVAL_V_Imprimer.Theme = VIBlend.WinForms.Controls.enThemes.Office2010Silver
        '
        'FramePERVALBienViticole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1067, 362)
        Me.Controls.Add(Me.Btn_PERVAL_V_Valider)
        Me.Controls.Add(Me.Btn_PERVAL_V_Recuperer)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Btn_PERVAL_V_Imprimer)
        Me.Name = "FramePERVALBienViticole"
        Me.Text = "Formulaire Pervalle Bien Viticole"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Chk_PERVAL_V_viager_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_Occup_libre_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_V_viager_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_Occup_libre_oui As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_V_Observation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_V_Type_TerreSSBat As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Type_VigneSSTerre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Type_BatSSTerre As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_V_Adresse_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_V_Adresse_CP As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_V_Adresse_complementAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_V_Adresse_adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_V_Adresse_complement As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_V_Adresse_numero As System.Windows.Forms.TextBox
    Friend WithEvents Btn_PERVAL_V_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_PERVAL_V_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_V_TerreV_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_V_UsageHab_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_TerreV_Oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_V_UsageHab_Oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_TerreV_Appelation_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_TerreV_Appelation_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_Vignes_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_Vignes_Arrachage_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Vignes_non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_V_Vignes_Age As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_V_Vignes_Arrachage_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_V_Vignes_Cepage As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_Type_GrandePropViticole As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Type_DomaineViticole As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_V_UsageExploit_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_V_Batiment_Surface As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_V_Batiment_Specialite As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_V_UsageExploit_Oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_V_Vignes_PrcBlanc As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Perval_V_Vignes_PrcRouge As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_V_Vignes_Marque_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Vignes_Vinification_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Vignes_VQPRD As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_V_Vignes_NomMarque As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Perval_V_Vignes_Appelation As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_V_Vignes_VDQS As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Vignes_Marque_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Vignes_AOC As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_V_Vignes_Vinification_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_V_Vignes_SurfacePlante As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_V_Autre_ParcelleBoisee_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_V_Autre_TerreAgricole_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_V_Autre_ParcelleBoisee_Surface As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_V_Autre_TerreAgricole_Surface As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_V_Autre_ParcelleBoisee_Oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_V_Autre_TerreAgricole_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_V_TerreV_Surface As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_PERVAL_V_Imprimer As VIBlend.WinForms.Controls.vButton
End Class
