<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALTerrain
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
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FramePERVALTerrain))
Me.Chk_PERVAL_T_viager_non = New System.Windows.Forms.CheckBox
Me.Label38 = New System.Windows.Forms.Label
Me.Chk_PERVAL_T_Libre_non = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_viager_oui = New System.Windows.Forms.CheckBox
Me.Label34 = New System.Windows.Forms.Label
Me.Chk_PERVAL_T_Libre_oui = New System.Windows.Forms.CheckBox
Me.GroupBox5 = New System.Windows.Forms.GroupBox
Me.Chk_PERVAL_T_Usage4 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage1 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage8 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage6 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage9 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage5 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage7 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage2 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage10 = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Usage3 = New System.Windows.Forms.CheckBox
Me.GroupBox2 = New System.Windows.Forms.GroupBox
Me.Txt_PERVAL_T_Observation = New System.Windows.Forms.TextBox
Me.GroupBox1 = New System.Windows.Forms.GroupBox
Me.Txt_PERVAL_T_Largeur = New System.Windows.Forms.ComboBox
Me.Txt_PERVAL_T_Surface = New System.Windows.Forms.ComboBox
Me.Chk_PERVAL_T_Viabilisable = New System.Windows.Forms.CheckBox
Me.lbl435531 = New System.Windows.Forms.Label
Me.Txt_PERVAL_T_Coefficient = New System.Windows.Forms.ComboBox
Me.Chk_PERVAL_T_NViabilisable = New System.Windows.Forms.CheckBox
Me.lbl_ddd = New System.Windows.Forms.Label
Me.Chk_PERVAL_T_Viabilise = New System.Windows.Forms.CheckBox
Me.Txt_PERVAL_T_Superficie = New System.Windows.Forms.ComboBox
Me.Label13 = New System.Windows.Forms.Label
Me.Label12 = New System.Windows.Forms.Label
Me.Label10 = New System.Windows.Forms.Label
Me.Label4 = New System.Windows.Forms.Label
Me.Label6 = New System.Windows.Forms.Label
Me.Label5 = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.Label2 = New System.Windows.Forms.Label
Me.Label69 = New System.Windows.Forms.Label
Me.Txt_Perval_T_Adresse_Ville = New System.Windows.Forms.TextBox
Me.Txt_Perval_T_Adresse_CP = New System.Windows.Forms.TextBox
Me.Txt_Perval_T_Adresse_complementAdresse = New System.Windows.Forms.TextBox
Me.Txt_Perval_T_Adresse_adresse = New System.Windows.Forms.TextBox
Me.Txt_Perval_T_Adresse_complement = New System.Windows.Forms.TextBox
Me.Txt_Perval_T_Adresse_numero = New System.Windows.Forms.TextBox
Me.Btn_PERVAL_T_Valider = New VIBlend.WinForms.Controls.vButton
Me.Btn_PERVAL_T_Recuperer = New VIBlend.WinForms.Controls.vButton
Me.Chk_PERVAL_T_Bat_Copro_Non = New System.Windows.Forms.CheckBox
Me.Label14 = New System.Windows.Forms.Label
Me.Chk_PERVAL_T_Bat_Demolir_non = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Bat_Copro_oui = New System.Windows.Forms.CheckBox
Me.Label1 = New System.Windows.Forms.Label
Me.Chk_PERVAL_T_Bat_Demolir_oui = New System.Windows.Forms.CheckBox
Me.Label15 = New System.Windows.Forms.Label
Me.Txt_PERVAL_T_NumLot = New System.Windows.Forms.ComboBox
Me.GroupBox4 = New System.Windows.Forms.GroupBox
Me.Txt_PERVAL_T_Urbanisme_Autre = New System.Windows.Forms.TextBox
Me.Chk_PERVAL_T_Urbanisme_ZRisque = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZRichesse = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZNaturelle = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZProtegee = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_Autre = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZAgricole = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_CarteCommunale = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ZUrbaine = New System.Windows.Forms.CheckBox
Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux = New System.Windows.Forms.CheckBox
Me.Btn_PERVAL_T_Imprimer = New VIBlend.WinForms.Controls.vButton
Me.GroupBox5.SuspendLayout()
Me.GroupBox2.SuspendLayout()
Me.GroupBox1.SuspendLayout()
Me.GroupBox4.SuspendLayout()
Me.SuspendLayout()
'
'Chk_PERVAL_T_viager_non
'
Me.Chk_PERVAL_T_viager_non.Checked = True
Me.Chk_PERVAL_T_viager_non.CheckState = System.Windows.Forms.CheckState.Checked
Me.Chk_PERVAL_T_viager_non.Location = New System.Drawing.Point(11, 837)
Me.Chk_PERVAL_T_viager_non.Name = "Chk_PERVAL_T_viager_non"
Me.Chk_PERVAL_T_viager_non.Size = New System.Drawing.Size(71, 26)
Me.Chk_PERVAL_T_viager_non.TabIndex = 86
Me.Chk_PERVAL_T_viager_non.Text = "Non"
'
'Label38
'
Me.Label38.AutoSize = True
Me.Label38.Location = New System.Drawing.Point(8, 821)
Me.Label38.Name = "Label38"
Me.Label38.Size = New System.Drawing.Size(44, 13)
Me.Label38.TabIndex = 85
Me.Label38.Text = "Viager"
'
'Chk_PERVAL_T_Libre_non
'
Me.Chk_PERVAL_T_Libre_non.Checked = True
Me.Chk_PERVAL_T_Libre_non.CheckState = System.Windows.Forms.CheckState.Checked
Me.Chk_PERVAL_T_Libre_non.Location = New System.Drawing.Point(11, 788)
Me.Chk_PERVAL_T_Libre_non.Name = "Chk_PERVAL_T_Libre_non"
Me.Chk_PERVAL_T_Libre_non.Size = New System.Drawing.Size(53, 29)
Me.Chk_PERVAL_T_Libre_non.TabIndex = 84
Me.Chk_PERVAL_T_Libre_non.Text = "Non"
'
'Chk_PERVAL_T_viager_oui
'
Me.Chk_PERVAL_T_viager_oui.Location = New System.Drawing.Point(88, 837)
Me.Chk_PERVAL_T_viager_oui.Name = "Chk_PERVAL_T_viager_oui"
Me.Chk_PERVAL_T_viager_oui.Size = New System.Drawing.Size(71, 26)
Me.Chk_PERVAL_T_viager_oui.TabIndex = 83
Me.Chk_PERVAL_T_viager_oui.Text = "Oui"
'
'Label34
'
Me.Label34.AutoSize = True
Me.Label34.Location = New System.Drawing.Point(8, 771)
Me.Label34.Name = "Label34"
Me.Label34.Size = New System.Drawing.Size(37, 13)
Me.Label34.TabIndex = 82
Me.Label34.Text = "Libre "
'
'Chk_PERVAL_T_Libre_oui
'
Me.Chk_PERVAL_T_Libre_oui.Location = New System.Drawing.Point(90, 788)
Me.Chk_PERVAL_T_Libre_oui.Name = "Chk_PERVAL_T_Libre_oui"
Me.Chk_PERVAL_T_Libre_oui.Size = New System.Drawing.Size(51, 29)
Me.Chk_PERVAL_T_Libre_oui.TabIndex = 81
Me.Chk_PERVAL_T_Libre_oui.Text = "Oui"
'
'GroupBox5
'
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage4)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage1)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage8)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage6)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage9)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage5)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage7)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage2)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage10)
Me.GroupBox5.Controls.Add(Me.Chk_PERVAL_T_Usage3)
Me.GroupBox5.Location = New System.Drawing.Point(170, 770)
Me.GroupBox5.Name = "GroupBox5"
Me.GroupBox5.Size = New System.Drawing.Size(295, 277)
Me.GroupBox5.TabIndex = 80
Me.GroupBox5.TabStop = False
Me.GroupBox5.Text = "Usage du bien "
'
'Chk_PERVAL_T_Usage4
'
Me.Chk_PERVAL_T_Usage4.Location = New System.Drawing.Point(168, 19)
Me.Chk_PERVAL_T_Usage4.Name = "Chk_PERVAL_T_Usage4"
Me.Chk_PERVAL_T_Usage4.Size = New System.Drawing.Size(109, 41)
Me.Chk_PERVAL_T_Usage4.TabIndex = 90
Me.Chk_PERVAL_T_Usage4.Text = "Vue sur mer"
Me.Chk_PERVAL_T_Usage4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage1
'
Me.Chk_PERVAL_T_Usage1.Location = New System.Drawing.Point(24, 19)
Me.Chk_PERVAL_T_Usage1.Name = "Chk_PERVAL_T_Usage1"
Me.Chk_PERVAL_T_Usage1.Size = New System.Drawing.Size(132, 17)
Me.Chk_PERVAL_T_Usage1.TabIndex = 89
Me.Chk_PERVAL_T_Usage1.Text = "Résidence principale"
Me.Chk_PERVAL_T_Usage1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage8
'
Me.Chk_PERVAL_T_Usage8.Location = New System.Drawing.Point(168, 110)
Me.Chk_PERVAL_T_Usage8.Name = "Chk_PERVAL_T_Usage8"
Me.Chk_PERVAL_T_Usage8.Size = New System.Drawing.Size(121, 18)
Me.Chk_PERVAL_T_Usage8.TabIndex = 88
Me.Chk_PERVAL_T_Usage8.Text = "Vue sur eau"
Me.Chk_PERVAL_T_Usage8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage6
'
Me.Chk_PERVAL_T_Usage6.Location = New System.Drawing.Point(168, 82)
Me.Chk_PERVAL_T_Usage6.Name = "Chk_PERVAL_T_Usage6"
Me.Chk_PERVAL_T_Usage6.Size = New System.Drawing.Size(98, 15)
Me.Chk_PERVAL_T_Usage6.TabIndex = 87
Me.Chk_PERVAL_T_Usage6.Text = "Vue sur ville "
Me.Chk_PERVAL_T_Usage6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage9
'
Me.Chk_PERVAL_T_Usage9.Location = New System.Drawing.Point(31, 109)
Me.Chk_PERVAL_T_Usage9.Name = "Chk_PERVAL_T_Usage9"
Me.Chk_PERVAL_T_Usage9.Size = New System.Drawing.Size(125, 15)
Me.Chk_PERVAL_T_Usage9.TabIndex = 86
Me.Chk_PERVAL_T_Usage9.Text = "Usage locatif"
Me.Chk_PERVAL_T_Usage9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage5
'
Me.Chk_PERVAL_T_Usage5.Location = New System.Drawing.Point(168, 36)
Me.Chk_PERVAL_T_Usage5.Name = "Chk_PERVAL_T_Usage5"
Me.Chk_PERVAL_T_Usage5.Size = New System.Drawing.Size(134, 17)
Me.Chk_PERVAL_T_Usage5.TabIndex = 85
Me.Chk_PERVAL_T_Usage5.Text = " Vue dégagée"
Me.Chk_PERVAL_T_Usage5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage7
'
Me.Chk_PERVAL_T_Usage7.Location = New System.Drawing.Point(168, 64)
Me.Chk_PERVAL_T_Usage7.Name = "Chk_PERVAL_T_Usage7"
Me.Chk_PERVAL_T_Usage7.Size = New System.Drawing.Size(111, 16)
Me.Chk_PERVAL_T_Usage7.TabIndex = 84
Me.Chk_PERVAL_T_Usage7.Text = "Vue sur bois  "
Me.Chk_PERVAL_T_Usage7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage2
'
Me.Chk_PERVAL_T_Usage2.Location = New System.Drawing.Point(31, 37)
Me.Chk_PERVAL_T_Usage2.Name = "Chk_PERVAL_T_Usage2"
Me.Chk_PERVAL_T_Usage2.Size = New System.Drawing.Size(125, 16)
Me.Chk_PERVAL_T_Usage2.TabIndex = 83
Me.Chk_PERVAL_T_Usage2.Text = "Résidence secondaire "
Me.Chk_PERVAL_T_Usage2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage10
'
Me.Chk_PERVAL_T_Usage10.Location = New System.Drawing.Point(23, 130)
Me.Chk_PERVAL_T_Usage10.Name = "Chk_PERVAL_T_Usage10"
Me.Chk_PERVAL_T_Usage10.Size = New System.Drawing.Size(133, 18)
Me.Chk_PERVAL_T_Usage10.TabIndex = 82
Me.Chk_PERVAL_T_Usage10.Text = "Usage profession. "
Me.Chk_PERVAL_T_Usage10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Usage3
'
Me.Chk_PERVAL_T_Usage3.Location = New System.Drawing.Point(31, 56)
Me.Chk_PERVAL_T_Usage3.Name = "Chk_PERVAL_T_Usage3"
Me.Chk_PERVAL_T_Usage3.Size = New System.Drawing.Size(121, 51)
Me.Chk_PERVAL_T_Usage3.TabIndex = 81
Me.Chk_PERVAL_T_Usage3.Text = "Investissement locatif "
Me.Chk_PERVAL_T_Usage3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'GroupBox2
'
Me.GroupBox2.Controls.Add(Me.Txt_PERVAL_T_Observation)
Me.GroupBox2.Location = New System.Drawing.Point(11, 895)
Me.GroupBox2.Name = "GroupBox2"
Me.GroupBox2.Size = New System.Drawing.Size(472, 152)
Me.GroupBox2.TabIndex = 79
Me.GroupBox2.TabStop = False
Me.GroupBox2.Text = "Observation"
'
'Txt_PERVAL_T_Observation
'
Me.Txt_PERVAL_T_Observation.Location = New System.Drawing.Point(17, 20)
Me.Txt_PERVAL_T_Observation.Multiline = True
Me.Txt_PERVAL_T_Observation.Name = "Txt_PERVAL_T_Observation"
Me.Txt_PERVAL_T_Observation.Size = New System.Drawing.Size(437, 126)
Me.Txt_PERVAL_T_Observation.TabIndex = 0
'
'GroupBox1
'
Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_T_Largeur)
Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_T_Surface)
Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_T_Viabilisable)
Me.GroupBox1.Controls.Add(Me.lbl435531)
Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_T_Coefficient)
Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_T_NViabilisable)
Me.GroupBox1.Controls.Add(Me.lbl_ddd)
Me.GroupBox1.Controls.Add(Me.Chk_PERVAL_T_Viabilise)
Me.GroupBox1.Controls.Add(Me.Txt_PERVAL_T_Superficie)
Me.GroupBox1.Controls.Add(Me.Label13)
Me.GroupBox1.Controls.Add(Me.Label12)
Me.GroupBox1.Controls.Add(Me.Label10)
Me.GroupBox1.Controls.Add(Me.Label4)
Me.GroupBox1.Controls.Add(Me.Label6)
Me.GroupBox1.Controls.Add(Me.Label5)
Me.GroupBox1.Controls.Add(Me.Label3)
Me.GroupBox1.Controls.Add(Me.Label2)
Me.GroupBox1.Controls.Add(Me.Label69)
Me.GroupBox1.Controls.Add(Me.Txt_Perval_T_Adresse_Ville)
Me.GroupBox1.Controls.Add(Me.Txt_Perval_T_Adresse_CP)
Me.GroupBox1.Controls.Add(Me.Txt_Perval_T_Adresse_complementAdresse)
Me.GroupBox1.Controls.Add(Me.Txt_Perval_T_Adresse_adresse)
Me.GroupBox1.Controls.Add(Me.Txt_Perval_T_Adresse_complement)
Me.GroupBox1.Controls.Add(Me.Txt_Perval_T_Adresse_numero)
Me.GroupBox1.Location = New System.Drawing.Point(11, 49)
Me.GroupBox1.Name = "GroupBox1"
Me.GroupBox1.Size = New System.Drawing.Size(470, 245)
Me.GroupBox1.TabIndex = 78
Me.GroupBox1.TabStop = False
Me.GroupBox1.Text = "Localisation du site "
'
'Txt_PERVAL_T_Largeur
'
Me.Txt_PERVAL_T_Largeur.Location = New System.Drawing.Point(204, 11)
Me.Txt_PERVAL_T_Largeur.Name = "Txt_PERVAL_T_Largeur"
Me.Txt_PERVAL_T_Largeur.Size = New System.Drawing.Size(78, 21)
Me.Txt_PERVAL_T_Largeur.TabIndex = 41
'
'Txt_PERVAL_T_Surface
'
Me.Txt_PERVAL_T_Surface.Location = New System.Drawing.Point(204, 89)
Me.Txt_PERVAL_T_Surface.Name = "Txt_PERVAL_T_Surface"
Me.Txt_PERVAL_T_Surface.Size = New System.Drawing.Size(78, 21)
Me.Txt_PERVAL_T_Surface.TabIndex = 91
'
'Chk_PERVAL_T_Viabilisable
'
Me.Chk_PERVAL_T_Viabilisable.ForeColor = System.Drawing.Color.Black
Me.Chk_PERVAL_T_Viabilisable.Location = New System.Drawing.Point(16, 149)
Me.Chk_PERVAL_T_Viabilisable.Name = "Chk_PERVAL_T_Viabilisable"
Me.Chk_PERVAL_T_Viabilisable.Size = New System.Drawing.Size(159, 17)
Me.Chk_PERVAL_T_Viabilisable.TabIndex = 35
Me.Chk_PERVAL_T_Viabilisable.Text = "Viabilisable"
Me.Chk_PERVAL_T_Viabilisable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'lbl435531
'
Me.lbl435531.Location = New System.Drawing.Point(11, 104)
Me.lbl435531.Name = "lbl435531"
Me.lbl435531.Size = New System.Drawing.Size(164, 21)
Me.lbl435531.TabIndex = 73
Me.lbl435531.Text = "Coefficient de constructibilité  :"
Me.lbl435531.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Txt_PERVAL_T_Coefficient
'
Me.Txt_PERVAL_T_Coefficient.Location = New System.Drawing.Point(204, 103)
Me.Txt_PERVAL_T_Coefficient.Name = "Txt_PERVAL_T_Coefficient"
Me.Txt_PERVAL_T_Coefficient.Size = New System.Drawing.Size(78, 21)
Me.Txt_PERVAL_T_Coefficient.TabIndex = 94
'
'Chk_PERVAL_T_NViabilisable
'
Me.Chk_PERVAL_T_NViabilisable.Checked = True
Me.Chk_PERVAL_T_NViabilisable.CheckState = System.Windows.Forms.CheckState.Checked
Me.Chk_PERVAL_T_NViabilisable.ForeColor = System.Drawing.Color.Black
Me.Chk_PERVAL_T_NViabilisable.Location = New System.Drawing.Point(16, 187)
Me.Chk_PERVAL_T_NViabilisable.Name = "Chk_PERVAL_T_NViabilisable"
Me.Chk_PERVAL_T_NViabilisable.Size = New System.Drawing.Size(159, 17)
Me.Chk_PERVAL_T_NViabilisable.TabIndex = 36
Me.Chk_PERVAL_T_NViabilisable.Text = "Non Viabilisable "
Me.Chk_PERVAL_T_NViabilisable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'lbl_ddd
'
Me.lbl_ddd.Location = New System.Drawing.Point(16, 62)
Me.lbl_ddd.Name = "lbl_ddd"
Me.lbl_ddd.Size = New System.Drawing.Size(159, 14)
Me.lbl_ddd.TabIndex = 87
Me.lbl_ddd.Text = "Viabilisable :"
Me.lbl_ddd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Viabilise
'
Me.Chk_PERVAL_T_Viabilise.ForeColor = System.Drawing.Color.Black
Me.Chk_PERVAL_T_Viabilise.Location = New System.Drawing.Point(16, 169)
Me.Chk_PERVAL_T_Viabilise.Name = "Chk_PERVAL_T_Viabilise"
Me.Chk_PERVAL_T_Viabilise.Size = New System.Drawing.Size(159, 17)
Me.Chk_PERVAL_T_Viabilise.TabIndex = 37
Me.Chk_PERVAL_T_Viabilise.Text = "Viabilisé"
Me.Chk_PERVAL_T_Viabilise.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Txt_PERVAL_T_Superficie
'
Me.Txt_PERVAL_T_Superficie.Items.AddRange(New Object() {"M2", "Ha"})
Me.Txt_PERVAL_T_Superficie.Location = New System.Drawing.Point(292, 89)
Me.Txt_PERVAL_T_Superficie.Name = "Txt_PERVAL_T_Superficie"
Me.Txt_PERVAL_T_Superficie.Size = New System.Drawing.Size(56, 21)
Me.Txt_PERVAL_T_Superficie.TabIndex = 92
'
'Label13
'
Me.Label13.AutoSize = True
Me.Label13.Location = New System.Drawing.Point(11, 93)
Me.Label13.Name = "Label13"
Me.Label13.Size = New System.Drawing.Size(46, 13)
Me.Label13.TabIndex = 89
Me.Label13.Text = "Surface"
'
'Label12
'
Me.Label12.Location = New System.Drawing.Point(11, 76)
Me.Label12.Name = "Label12"
Me.Label12.Size = New System.Drawing.Size(157, 20)
Me.Label12.TabIndex = 88
Me.Label12.Text = "Superficie"
Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label10
'
Me.Label10.Location = New System.Drawing.Point(12, 14)
Me.Label10.Name = "Label10"
Me.Label10.Size = New System.Drawing.Size(160, 14)
Me.Label10.TabIndex = 72
Me.Label10.Text = "Largeur du terrain"
Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label4
'
Me.Label4.Location = New System.Drawing.Point(5, 217)
Me.Label4.Name = "Label4"
Me.Label4.Size = New System.Drawing.Size(133, 21)
Me.Label4.TabIndex = 14
Me.Label4.Text = "Numéro de lot"
Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label6
'
Me.Label6.Location = New System.Drawing.Point(159, 136)
Me.Label6.Name = "Label6"
Me.Label6.Size = New System.Drawing.Size(23, 13)
Me.Label6.TabIndex = 5
Me.Label6.Text = "CP"
Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label5
'
Me.Label5.Location = New System.Drawing.Point(3, 131)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(135, 17)
Me.Label5.TabIndex = 4
Me.Label5.Text = "Adresse"
Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label3
'
Me.Label3.Location = New System.Drawing.Point(3, 171)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(129, 17)
Me.Label3.TabIndex = 2
Me.Label3.Text = "Ville "
Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label2
'
Me.Label2.Location = New System.Drawing.Point(4, 154)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(134, 17)
Me.Label2.TabIndex = 1
Me.Label2.Text = "Complément Adresse"
Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label69
'
Me.Label69.Location = New System.Drawing.Point(2, 199)
Me.Label69.Name = "Label69"
Me.Label69.Size = New System.Drawing.Size(134, 360)
Me.Label69.TabIndex = 0
'
'Txt_Perval_T_Adresse_Ville
'
Me.Txt_Perval_T_Adresse_Ville.Location = New System.Drawing.Point(141, 170)
Me.Txt_Perval_T_Adresse_Ville.Name = "Txt_Perval_T_Adresse_Ville"
Me.Txt_Perval_T_Adresse_Ville.Size = New System.Drawing.Size(201, 20)
Me.Txt_Perval_T_Adresse_Ville.TabIndex = 24
'
'Txt_Perval_T_Adresse_CP
'
Me.Txt_Perval_T_Adresse_CP.Location = New System.Drawing.Point(185, 130)
Me.Txt_Perval_T_Adresse_CP.Name = "Txt_Perval_T_Adresse_CP"
Me.Txt_Perval_T_Adresse_CP.Size = New System.Drawing.Size(157, 20)
Me.Txt_Perval_T_Adresse_CP.TabIndex = 22
'
'Txt_Perval_T_Adresse_complementAdresse
'
Me.Txt_Perval_T_Adresse_complementAdresse.Location = New System.Drawing.Point(141, 152)
Me.Txt_Perval_T_Adresse_complementAdresse.Name = "Txt_Perval_T_Adresse_complementAdresse"
Me.Txt_Perval_T_Adresse_complementAdresse.Size = New System.Drawing.Size(201, 20)
Me.Txt_Perval_T_Adresse_complementAdresse.TabIndex = 23
'
'Txt_Perval_T_Adresse_adresse
'
Me.Txt_Perval_T_Adresse_adresse.Location = New System.Drawing.Point(141, 131)
Me.Txt_Perval_T_Adresse_adresse.Name = "Txt_Perval_T_Adresse_adresse"
Me.Txt_Perval_T_Adresse_adresse.Size = New System.Drawing.Size(24, 20)
Me.Txt_Perval_T_Adresse_adresse.TabIndex = 21
'
'Txt_Perval_T_Adresse_complement
'
Me.Txt_Perval_T_Adresse_complement.Location = New System.Drawing.Point(456, 77)
Me.Txt_Perval_T_Adresse_complement.Name = "Txt_Perval_T_Adresse_complement"
Me.Txt_Perval_T_Adresse_complement.Size = New System.Drawing.Size(4, 20)
Me.Txt_Perval_T_Adresse_complement.TabIndex = 26
'
'Txt_Perval_T_Adresse_numero
'
Me.Txt_Perval_T_Adresse_numero.Location = New System.Drawing.Point(141, 80)
Me.Txt_Perval_T_Adresse_numero.Name = "Txt_Perval_T_Adresse_numero"
Me.Txt_Perval_T_Adresse_numero.Size = New System.Drawing.Size(201, 20)
Me.Txt_Perval_T_Adresse_numero.TabIndex = 20
'
'Btn_PERVAL_T_Valider
'
Me.Btn_PERVAL_T_Valider.Location = New System.Drawing.Point(171, 13)
Me.Btn_PERVAL_T_Valider.Name = "Btn_PERVAL_T_Valider"
Me.Btn_PERVAL_T_Valider.RoundedCornersMask = CType(15, Byte)
Me.Btn_PERVAL_T_Valider.Size = New System.Drawing.Size(128, 32)
Me.Btn_PERVAL_T_Valider.TabIndex = 76
Me.Btn_PERVAL_T_Valider.Text = "VALIDER   "
'
'Btn_PERVAL_T_Recuperer
'
Me.Btn_PERVAL_T_Recuperer.Location = New System.Drawing.Point(22, 13)
Me.Btn_PERVAL_T_Recuperer.Name = "Btn_PERVAL_T_Recuperer"
Me.Btn_PERVAL_T_Recuperer.RoundedCornersMask = CType(15, Byte)
Me.Btn_PERVAL_T_Recuperer.Size = New System.Drawing.Size(128, 32)
Me.Btn_PERVAL_T_Recuperer.TabIndex = 75
Me.Btn_PERVAL_T_Recuperer.Text = "RECUPERER "
'
'Chk_PERVAL_T_Bat_Copro_Non
'
Me.Chk_PERVAL_T_Bat_Copro_Non.Checked = True
Me.Chk_PERVAL_T_Bat_Copro_Non.CheckState = System.Windows.Forms.CheckState.Checked
Me.Chk_PERVAL_T_Bat_Copro_Non.Location = New System.Drawing.Point(11, 723)
Me.Chk_PERVAL_T_Bat_Copro_Non.Name = "Chk_PERVAL_T_Bat_Copro_Non"
Me.Chk_PERVAL_T_Bat_Copro_Non.Size = New System.Drawing.Size(71, 26)
Me.Chk_PERVAL_T_Bat_Copro_Non.TabIndex = 68
Me.Chk_PERVAL_T_Bat_Copro_Non.Text = "Non"
'
'Label14
'
Me.Label14.AutoSize = True
Me.Label14.Location = New System.Drawing.Point(8, 666)
Me.Label14.Name = "Label14"
Me.Label14.Size = New System.Drawing.Size(96, 13)
Me.Label14.TabIndex = 67
Me.Label14.Text = "Appart.Copro ? "
'
'Chk_PERVAL_T_Bat_Demolir_non
'
Me.Chk_PERVAL_T_Bat_Demolir_non.Checked = True
Me.Chk_PERVAL_T_Bat_Demolir_non.CheckState = System.Windows.Forms.CheckState.Checked
Me.Chk_PERVAL_T_Bat_Demolir_non.Location = New System.Drawing.Point(11, 683)
Me.Chk_PERVAL_T_Bat_Demolir_non.Name = "Chk_PERVAL_T_Bat_Demolir_non"
Me.Chk_PERVAL_T_Bat_Demolir_non.Size = New System.Drawing.Size(71, 33)
Me.Chk_PERVAL_T_Bat_Demolir_non.TabIndex = 66
Me.Chk_PERVAL_T_Bat_Demolir_non.Text = "Non"
'
'Chk_PERVAL_T_Bat_Copro_oui
'
Me.Chk_PERVAL_T_Bat_Copro_oui.Location = New System.Drawing.Point(88, 723)
Me.Chk_PERVAL_T_Bat_Copro_oui.Name = "Chk_PERVAL_T_Bat_Copro_oui"
Me.Chk_PERVAL_T_Bat_Copro_oui.Size = New System.Drawing.Size(71, 26)
Me.Chk_PERVAL_T_Bat_Copro_oui.TabIndex = 65
Me.Chk_PERVAL_T_Bat_Copro_oui.Text = "Oui"
'
'Label1
'
Me.Label1.AutoSize = True
Me.Label1.Location = New System.Drawing.Point(7, 654)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(98, 13)
Me.Label1.TabIndex = 64
Me.Label1.Text = "Proch. Dém  Prévu :"
'
'Chk_PERVAL_T_Bat_Demolir_oui
'
Me.Chk_PERVAL_T_Bat_Demolir_oui.Location = New System.Drawing.Point(89, 683)
Me.Chk_PERVAL_T_Bat_Demolir_oui.Name = "Chk_PERVAL_T_Bat_Demolir_oui"
Me.Chk_PERVAL_T_Bat_Demolir_oui.Size = New System.Drawing.Size(70, 33)
Me.Chk_PERVAL_T_Bat_Demolir_oui.TabIndex = 63
Me.Chk_PERVAL_T_Bat_Demolir_oui.Text = "Oui"
'
'Label15
'
Me.Label15.AutoSize = True
Me.Label15.Location = New System.Drawing.Point(4, 15)
Me.Label15.Name = "Label15"
Me.Label15.Size = New System.Drawing.Size(38, 13)
Me.Label15.TabIndex = 55
Me.Label15.Text = "Lot N°"
Me.Label15.Visible = False
'
'Txt_PERVAL_T_NumLot
'
Me.Txt_PERVAL_T_NumLot.Location = New System.Drawing.Point(42, 11)
Me.Txt_PERVAL_T_NumLot.Name = "Txt_PERVAL_T_NumLot"
Me.Txt_PERVAL_T_NumLot.Size = New System.Drawing.Size(65, 21)
Me.Txt_PERVAL_T_NumLot.TabIndex = 54
Me.Txt_PERVAL_T_NumLot.Visible = False
'
'GroupBox4
'
Me.GroupBox4.Controls.Add(Me.Txt_PERVAL_T_Urbanisme_Autre)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZRisque)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZRichesse)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZNaturelle)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZProtegee)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_Autre)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZAgricole)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_CarteCommunale)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ZUrbaine)
Me.GroupBox4.Controls.Add(Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux)
Me.GroupBox4.Location = New System.Drawing.Point(11, 299)
Me.GroupBox4.Name = "GroupBox4"
Me.GroupBox4.Size = New System.Drawing.Size(470, 356)
Me.GroupBox4.TabIndex = 70
Me.GroupBox4.TabStop = False
Me.GroupBox4.Text = "Urbanisme "
'
'Txt_PERVAL_T_Urbanisme_Autre
'
Me.Txt_PERVAL_T_Urbanisme_Autre.Location = New System.Drawing.Point(95, 79)
Me.Txt_PERVAL_T_Urbanisme_Autre.Multiline = True
Me.Txt_PERVAL_T_Urbanisme_Autre.Name = "Txt_PERVAL_T_Urbanisme_Autre"
Me.Txt_PERVAL_T_Urbanisme_Autre.Size = New System.Drawing.Size(359, 23)
Me.Txt_PERVAL_T_Urbanisme_Autre.TabIndex = 47
'
'Chk_PERVAL_T_Urbanisme_ZRisque
'
Me.Chk_PERVAL_T_Urbanisme_ZRisque.Location = New System.Drawing.Point(250, 18)
Me.Chk_PERVAL_T_Urbanisme_ZRisque.Name = "Chk_PERVAL_T_Urbanisme_ZRisque"
Me.Chk_PERVAL_T_Urbanisme_ZRisque.Size = New System.Drawing.Size(211, 14)
Me.Chk_PERVAL_T_Urbanisme_ZRisque.TabIndex = 42
Me.Chk_PERVAL_T_Urbanisme_ZRisque.Text = "Zone à risque"
Me.Chk_PERVAL_T_Urbanisme_ZRisque.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZRichesse
'
Me.Chk_PERVAL_T_Urbanisme_ZRichesse.Location = New System.Drawing.Point(250, 7)
Me.Chk_PERVAL_T_Urbanisme_ZRichesse.Name = "Chk_PERVAL_T_Urbanisme_ZRichesse"
Me.Chk_PERVAL_T_Urbanisme_ZRichesse.Size = New System.Drawing.Size(210, 15)
Me.Chk_PERVAL_T_Urbanisme_ZRichesse.TabIndex = 40
Me.Chk_PERVAL_T_Urbanisme_ZRichesse.Text = "Zone à risque constructif"
Me.Chk_PERVAL_T_Urbanisme_ZRichesse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture
'
Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture.Location = New System.Drawing.Point(158, 29)
Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture.Name = "Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture"
Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture.Size = New System.Drawing.Size(303, 15)
Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture.TabIndex = 38
Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture.Text = "Zone naturelle (ou agricole)/Urbanisation future (<15 ans) "
Me.Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZNaturelle
'
Me.Chk_PERVAL_T_Urbanisme_ZNaturelle.Location = New System.Drawing.Point(250, 40)
Me.Chk_PERVAL_T_Urbanisme_ZNaturelle.Name = "Chk_PERVAL_T_Urbanisme_ZNaturelle"
Me.Chk_PERVAL_T_Urbanisme_ZNaturelle.Size = New System.Drawing.Size(211, 15)
Me.Chk_PERVAL_T_Urbanisme_ZNaturelle.TabIndex = 36
Me.Chk_PERVAL_T_Urbanisme_ZNaturelle.Text = "Zone naturelle"
Me.Chk_PERVAL_T_Urbanisme_ZNaturelle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZProtegee
'
Me.Chk_PERVAL_T_Urbanisme_ZProtegee.Location = New System.Drawing.Point(250, 52)
Me.Chk_PERVAL_T_Urbanisme_ZProtegee.Name = "Chk_PERVAL_T_Urbanisme_ZProtegee"
Me.Chk_PERVAL_T_Urbanisme_ZProtegee.Size = New System.Drawing.Size(220, 17)
Me.Chk_PERVAL_T_Urbanisme_ZProtegee.TabIndex = 34
Me.Chk_PERVAL_T_Urbanisme_ZProtegee.Text = "Zone protégée"
Me.Chk_PERVAL_T_Urbanisme_ZProtegee.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_Autre
'
Me.Chk_PERVAL_T_Urbanisme_Autre.Location = New System.Drawing.Point(29, 70)
Me.Chk_PERVAL_T_Urbanisme_Autre.Name = "Chk_PERVAL_T_Urbanisme_Autre"
Me.Chk_PERVAL_T_Urbanisme_Autre.Size = New System.Drawing.Size(364, 16)
Me.Chk_PERVAL_T_Urbanisme_Autre.TabIndex = 46
Me.Chk_PERVAL_T_Urbanisme_Autre.Text = " Autre (s)"
Me.Chk_PERVAL_T_Urbanisme_Autre.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZAgricole
'
Me.Chk_PERVAL_T_Urbanisme_ZAgricole.Location = New System.Drawing.Point(250, 64)
Me.Chk_PERVAL_T_Urbanisme_ZAgricole.Name = "Chk_PERVAL_T_Urbanisme_ZAgricole"
Me.Chk_PERVAL_T_Urbanisme_ZAgricole.Size = New System.Drawing.Size(211, 15)
Me.Chk_PERVAL_T_Urbanisme_ZAgricole.TabIndex = 32
Me.Chk_PERVAL_T_Urbanisme_ZAgricole.Text = "Zone agricole"
Me.Chk_PERVAL_T_Urbanisme_ZAgricole.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZonageUrbain
'
Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain.Location = New System.Drawing.Point(250, 100)
Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain.Name = "Chk_PERVAL_T_Urbanisme_ZonageUrbain"
Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain.Size = New System.Drawing.Size(211, 17)
Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain.TabIndex = 30
Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain.Text = "Zonage Urbain"
Me.Chk_PERVAL_T_Urbanisme_ZonageUrbain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture
'
Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture.Location = New System.Drawing.Point(250, 76)
Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture.Name = "Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture"
Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture.Size = New System.Drawing.Size(211, 17)
Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture.TabIndex = 29
Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture.Text = "Zone d'urbanisation future "
Me.Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_CarteCommunale
'
Me.Chk_PERVAL_T_Urbanisme_CarteCommunale.Location = New System.Drawing.Point(2, 152)
Me.Chk_PERVAL_T_Urbanisme_CarteCommunale.Name = "Chk_PERVAL_T_Urbanisme_CarteCommunale"
Me.Chk_PERVAL_T_Urbanisme_CarteCommunale.Size = New System.Drawing.Size(463, 15)
Me.Chk_PERVAL_T_Urbanisme_CarteCommunale.TabIndex = 27
Me.Chk_PERVAL_T_Urbanisme_CarteCommunale.Text = "Carte communale"
Me.Chk_PERVAL_T_Urbanisme_CarteCommunale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ZUrbaine
'
Me.Chk_PERVAL_T_Urbanisme_ZUrbaine.Location = New System.Drawing.Point(29, 117)
Me.Chk_PERVAL_T_Urbanisme_ZUrbaine.Name = "Chk_PERVAL_T_Urbanisme_ZUrbaine"
Me.Chk_PERVAL_T_Urbanisme_ZUrbaine.Size = New System.Drawing.Size(434, 16)
Me.Chk_PERVAL_T_Urbanisme_ZUrbaine.TabIndex = 28
Me.Chk_PERVAL_T_Urbanisme_ZUrbaine.Text = "Zone urbaine"
Me.Chk_PERVAL_T_Urbanisme_ZUrbaine.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Chk_PERVAL_T_Urbanisme_ExtensionHameaux
'
Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux.Location = New System.Drawing.Point(29, 138)
Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux.Name = "Chk_PERVAL_T_Urbanisme_ExtensionHameaux"
Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux.Size = New System.Drawing.Size(434, 13)
Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux.TabIndex = 31
Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux.Text = "Extension hamaux "
Me.Chk_PERVAL_T_Urbanisme_ExtensionHameaux.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Btn_PERVAL_T_Imprimer
'
Me.Btn_PERVAL_T_Imprimer.Image = CType(resources.GetObject("Btn_PERVAL_T_Imprimer.Image"), System.Drawing.Image)
Me.Btn_PERVAL_T_Imprimer.Location = New System.Drawing.Point(320, 13)
Me.Btn_PERVAL_T_Imprimer.Name = "Btn_PERVAL_T_Imprimer"
Me.Btn_PERVAL_T_Imprimer.RoundedCornersMask = CType(15, Byte)
Me.Btn_PERVAL_T_Imprimer.Size = New System.Drawing.Size(128, 32)
Me.Btn_PERVAL_T_Imprimer.TabIndex = 71
Me.Btn_PERVAL_T_Imprimer.Text = "IMPRIMER"
'
'FramePERVALTerrain
'
Me.ClientSize = New System.Drawing.Size(502, 752)
Me.Controls.Add(Me.Chk_PERVAL_T_viager_non)
Me.Controls.Add(Me.Label38)
Me.Controls.Add(Me.Chk_PERVAL_T_Libre_non)
Me.Controls.Add(Me.Chk_PERVAL_T_viager_oui)
Me.Controls.Add(Me.Label34)
Me.Controls.Add(Me.Chk_PERVAL_T_Libre_oui)
Me.Controls.Add(Me.GroupBox5)
Me.Controls.Add(Me.GroupBox2)
Me.Controls.Add(Me.GroupBox1)
Me.Controls.Add(Me.Btn_PERVAL_T_Valider)
Me.Controls.Add(Me.Btn_PERVAL_T_Recuperer)
Me.Controls.Add(Me.Chk_PERVAL_T_Bat_Copro_Non)
Me.Controls.Add(Me.Label14)
Me.Controls.Add(Me.Chk_PERVAL_T_Bat_Demolir_non)
Me.Controls.Add(Me.Chk_PERVAL_T_Bat_Copro_oui)
Me.Controls.Add(Me.Label1)
Me.Controls.Add(Me.Chk_PERVAL_T_Bat_Demolir_oui)
Me.Controls.Add(Me.Label15)
Me.Controls.Add(Me.Txt_PERVAL_T_NumLot)
Me.Controls.Add(Me.GroupBox4)
Me.Controls.Add(Me.Btn_PERVAL_T_Imprimer)
Me.Name = "FramePERVALTerrain"
Me.GroupBox5.ResumeLayout(False)
Me.GroupBox2.ResumeLayout(False)
Me.GroupBox2.PerformLayout()
Me.GroupBox1.ResumeLayout(False)
Me.GroupBox1.PerformLayout()
Me.GroupBox4.ResumeLayout(False)
Me.GroupBox4.PerformLayout()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents Chk_PERVAL_T_viager_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_T_Libre_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_viager_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_T_Libre_oui As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_T_Usage4 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage1 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage8 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage6 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage9 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage5 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage7 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage2 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage10 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Usage3 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_T_Observation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_T_Largeur As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_T_Surface As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_T_Viabilisable As System.Windows.Forms.CheckBox
    Friend WithEvents lbl435531 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_T_Coefficient As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_T_NViabilisable As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_ddd As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_T_Viabilise As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_T_Superficie As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_T_Adresse_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_T_Adresse_CP As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_T_Adresse_complementAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_T_Adresse_adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_T_Adresse_complement As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_T_Adresse_numero As System.Windows.Forms.TextBox
    Friend WithEvents Btn_PERVAL_T_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_PERVAL_T_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Chk_PERVAL_T_Bat_Copro_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_T_Bat_Demolir_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Bat_Copro_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_T_Bat_Demolir_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_T_NumLot As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_T_Urbanisme_Autre As System.Windows.Forms.TextBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZRisque As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZRichesse As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZNaturelleUrbanFuture As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZNaturelle As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZProtegee As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_Autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZAgricole As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZonageUrbain As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZUrbanisationFuture As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_CarteCommunale As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ZUrbaine As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_T_Urbanisme_ExtensionHameaux As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_PERVAL_T_Imprimer As VIBlend.WinForms.Controls.vButton
End Class
