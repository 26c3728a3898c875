<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALMaison
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Txt_Perval_M_Adresse_Ville = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_M_Adresse_CP = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_M_Adresse_complementAdresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_M_Adresse_adresse = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_M_Adresse_complement = New System.Windows.Forms.TextBox()
        Me.Txt_Perval_M_Adresse_numero = New System.Windows.Forms.TextBox()
        Me.Btn_PERVAL_M_Recuperer = New VIBlend.WinForms.Controls.vButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_type_pavillon = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_villa = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_chalet = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_ferme = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_maisonrurale = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_maisonville = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_maisonmaitre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_hotel = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_chateau = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_type_divers = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_CoproH_oui = New System.Windows.Forms.CheckBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_M_Surf_Hab = New System.Windows.Forms.TextBox()
        Me.Txt_PERVAL_M_Surf_carrez = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_M_Nbre_piece = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_M_Nbre_WC = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_M_Nbre_Parking = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_M_Nbre_Niveau = New System.Windows.Forms.ComboBox()
        Me.Txt_PERVAL_M_Nbre_SDB = New System.Windows.Forms.ComboBox()
        Me.Txt_PERVAL_M_Nbre_Batiment = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Dependance_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_soussol = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_cellier = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_cave = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_grnier = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_terrasse = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_comble = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_balcon = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_etang = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_jardin = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_tennis = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_M_MetragePro_oui = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_M_SurfaceTerrain = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Chk_PERVAL_M_composition_piscine = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_composition_anneau = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Txt_PERVAL_M_Orientation = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Perfo_GES = New System.Windows.Forms.ComboBox()
        Me.Chk_PERVAL_M_Perfo_DPE = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Txt_PERVAL_M_EnergieR_Autre = New System.Windows.Forms.TextBox()
        Me.Txt_PERVAL_M_EnergieP_autre = New System.Windows.Forms.TextBox()
        Me.Chk_PERVAL_M_Usage_hab = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Usage_pro = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Usage_mixte = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Occupation_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Occupation_oui = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_EnergieR_PAC = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieP_elec = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieR_panneau = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieP_fioul = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieR_Hydro = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieP_gaz = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieR_Autre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieP_charbon = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieR_Biomasse = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieP_autre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieR_Eolien = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieP_bois = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_EnergieP_reseau = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Construction_vetuste = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Construction_moyen = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Construction_bon = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_beton = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_bois = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_pierre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_terre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_pierretaille = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_brique = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_metal = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Materiaux_autre = New System.Windows.Forms.CheckBox()
        Me.Btn_PERVAL_M_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Vitrage_simple = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Vitrage_double = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Vitrage_survitrage = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Vitrage_triple = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Vitrage_autre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_VenteEtatFuture_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_VenteEtatFuture_oui = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_M_annee_construction = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_achevement_non = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_M_label_autre = New System.Windows.Forms.TextBox()
        Me.Chk_PERVAL_M_achevement_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_avant_1850 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_1914 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_1850 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_2011 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_1981 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_label_BBCneuf = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_1948 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_label_HPE = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_label_autre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_1970 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_label_BBCreno = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_1992 = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_label_EffinergieReno = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_annee_2001 = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Mutation_location_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Mutation_location_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Mutation_viager_non = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Mutation_viager_oui = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_M_Observation = New System.Windows.Forms.TextBox()
        Me.Chk_PERVAL_M_Urbanisme_ZRisque = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee = New System.Windows.Forms.CheckBox()
        Me.Txt_PERVAL_M_Urbanisme_Autre = New System.Windows.Forms.TextBox()
        Me.Chk_PERVAL_M_Urbanisme_Autre = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Dependance_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_MetragePro_non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_CoproH_Non = New System.Windows.Forms.CheckBox()
        Me.Btn_PERVAL_M_Imprimer = New VIBlend.WinForms.Controls.vButton()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Chk_PERVAL_M_Label_Non = New System.Windows.Forms.CheckBox()
        Me.Chk_PERVAL_M_Label_oui = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 59
        Me.Label4.Text = "Adresse du bien"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 58
        Me.Label6.Text = "Ville"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "Code Postal"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Complément adresse"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "Voie - N°"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(12, 95)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(97, 13)
        Me.Label69.TabIndex = 60
        Me.Label69.Text = "Lieu dit complément"
        '
        'Txt_Perval_M_Adresse_Ville
        '
        Me.Txt_Perval_M_Adresse_Ville.Location = New System.Drawing.Point(115, 52)
        Me.Txt_Perval_M_Adresse_Ville.Name = "Txt_Perval_M_Adresse_Ville"
        Me.Txt_Perval_M_Adresse_Ville.Size = New System.Drawing.Size(470, 20)
        Me.Txt_Perval_M_Adresse_Ville.TabIndex = 54
        '
        'Txt_Perval_M_Adresse_CP
        '
        Me.Txt_Perval_M_Adresse_CP.Location = New System.Drawing.Point(115, 37)
        Me.Txt_Perval_M_Adresse_CP.Name = "Txt_Perval_M_Adresse_CP"
        Me.Txt_Perval_M_Adresse_CP.Size = New System.Drawing.Size(470, 20)
        Me.Txt_Perval_M_Adresse_CP.TabIndex = 53
        '
        'Txt_Perval_M_Adresse_complementAdresse
        '
        Me.Txt_Perval_M_Adresse_complementAdresse.Location = New System.Drawing.Point(115, 67)
        Me.Txt_Perval_M_Adresse_complementAdresse.Name = "Txt_Perval_M_Adresse_complementAdresse"
        Me.Txt_Perval_M_Adresse_complementAdresse.Size = New System.Drawing.Size(470, 20)
        Me.Txt_Perval_M_Adresse_complementAdresse.TabIndex = 52
        '
        'Txt_Perval_M_Adresse_adresse
        '
        Me.Txt_Perval_M_Adresse_adresse.Location = New System.Drawing.Point(172, 22)
        Me.Txt_Perval_M_Adresse_adresse.Name = "Txt_Perval_M_Adresse_adresse"
        Me.Txt_Perval_M_Adresse_adresse.Size = New System.Drawing.Size(413, 20)
        Me.Txt_Perval_M_Adresse_adresse.TabIndex = 50
        '
        'Txt_Perval_M_Adresse_complement
        '
        Me.Txt_Perval_M_Adresse_complement.Location = New System.Drawing.Point(115, 92)
        Me.Txt_Perval_M_Adresse_complement.Name = "Txt_Perval_M_Adresse_complement"
        Me.Txt_Perval_M_Adresse_complement.Size = New System.Drawing.Size(470, 20)
        Me.Txt_Perval_M_Adresse_complement.TabIndex = 51
        '
        'Txt_Perval_M_Adresse_numero
        '
        Me.Txt_Perval_M_Adresse_numero.Location = New System.Drawing.Point(115, 22)
        Me.Txt_Perval_M_Adresse_numero.Name = "Txt_Perval_M_Adresse_numero"
        Me.Txt_Perval_M_Adresse_numero.Size = New System.Drawing.Size(56, 20)
        Me.Txt_Perval_M_Adresse_numero.TabIndex = 49
        '
        'Btn_PERVAL_M_Recuperer
        '
        Me.Btn_PERVAL_M_Recuperer.Location = New System.Drawing.Point(472, 118)
        Me.Btn_PERVAL_M_Recuperer.Name = "Btn_PERVAL_M_Recuperer"
        Me.Btn_PERVAL_M_Recuperer.Size = New System.Drawing.Size(113, 40)
        Me.Btn_PERVAL_M_Recuperer.TabIndex = 63
        Me.Btn_PERVAL_M_Recuperer.Text = "Actualiser les champs"
        Me.Btn_PERVAL_M_Recuperer.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Type de maison"
        '
        'Chk_PERVAL_M_type_pavillon
        '
        Me.Chk_PERVAL_M_type_pavillon.AutoSize = True
        Me.Chk_PERVAL_M_type_pavillon.Location = New System.Drawing.Point(115, 120)
        Me.Chk_PERVAL_M_type_pavillon.Name = "Chk_PERVAL_M_type_pavillon"
        Me.Chk_PERVAL_M_type_pavillon.Size = New System.Drawing.Size(63, 17)
        Me.Chk_PERVAL_M_type_pavillon.TabIndex = 65
        Me.Chk_PERVAL_M_type_pavillon.Text = "pavillon"
        Me.Chk_PERVAL_M_type_pavillon.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_villa
        '
        Me.Chk_PERVAL_M_type_villa.AutoSize = True
        Me.Chk_PERVAL_M_type_villa.Location = New System.Drawing.Point(115, 140)
        Me.Chk_PERVAL_M_type_villa.Name = "Chk_PERVAL_M_type_villa"
        Me.Chk_PERVAL_M_type_villa.Size = New System.Drawing.Size(43, 17)
        Me.Chk_PERVAL_M_type_villa.TabIndex = 66
        Me.Chk_PERVAL_M_type_villa.Text = "villa"
        Me.Chk_PERVAL_M_type_villa.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_chalet
        '
        Me.Chk_PERVAL_M_type_chalet.AutoSize = True
        Me.Chk_PERVAL_M_type_chalet.Location = New System.Drawing.Point(200, 120)
        Me.Chk_PERVAL_M_type_chalet.Name = "Chk_PERVAL_M_type_chalet"
        Me.Chk_PERVAL_M_type_chalet.Size = New System.Drawing.Size(49, 17)
        Me.Chk_PERVAL_M_type_chalet.TabIndex = 67
        Me.Chk_PERVAL_M_type_chalet.Text = "chalet"
        Me.Chk_PERVAL_M_type_chalet.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_ferme
        '
        Me.Chk_PERVAL_M_type_ferme.AutoSize = True
        Me.Chk_PERVAL_M_type_ferme.Location = New System.Drawing.Point(200, 140)
        Me.Chk_PERVAL_M_type_ferme.Name = "Chk_PERVAL_M_type_ferme"
        Me.Chk_PERVAL_M_type_ferme.Size = New System.Drawing.Size(50, 17)
        Me.Chk_PERVAL_M_type_ferme.TabIndex = 68
        Me.Chk_PERVAL_M_type_ferme.Text = "ferme"
        Me.Chk_PERVAL_M_type_ferme.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_maisonrurale
        '
        Me.Chk_PERVAL_M_type_maisonrurale.AutoSize = True
        Me.Chk_PERVAL_M_type_maisonrurale.Location = New System.Drawing.Point(285, 120)
        Me.Chk_PERVAL_M_type_maisonrurale.Name = "Chk_PERVAL_M_type_maisonrurale"
        Me.Chk_PERVAL_M_type_maisonrurale.Size = New System.Drawing.Size(95, 17)
        Me.Chk_PERVAL_M_type_maisonrurale.TabIndex = 69
        Me.Chk_PERVAL_M_type_maisonrurale.Text = "maison rurale"
        Me.Chk_PERVAL_M_type_maisonrurale.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_maisonville
        '
        Me.Chk_PERVAL_M_type_maisonville.AutoSize = True
        Me.Chk_PERVAL_M_type_maisonville.Location = New System.Drawing.Point(285, 140)
        Me.Chk_PERVAL_M_type_maisonville.Name = "Chk_PERVAL_M_type_maisonville"
        Me.Chk_PERVAL_M_type_maisonville.Size = New System.Drawing.Size(98, 17)
        Me.Chk_PERVAL_M_type_maisonville.TabIndex = 70
        Me.Chk_PERVAL_M_type_maisonville.Text = "maison de ville"
        Me.Chk_PERVAL_M_type_maisonville.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_maisonmaitre
        '
        Me.Chk_PERVAL_M_type_maisonmaitre.AutoSize = True
        Me.Chk_PERVAL_M_type_maisonmaitre.Location = New System.Drawing.Point(377, 120)
        Me.Chk_PERVAL_M_type_maisonmaitre.Name = "Chk_PERVAL_M_type_maisonmaitre"
        Me.Chk_PERVAL_M_type_maisonmaitre.Size = New System.Drawing.Size(109, 17)
        Me.Chk_PERVAL_M_type_maisonmaitre.TabIndex = 71
        Me.Chk_PERVAL_M_type_maisonmaitre.Text = "maison de maitre"
        Me.Chk_PERVAL_M_type_maisonmaitre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_hotel
        '
        Me.Chk_PERVAL_M_type_hotel.AutoSize = True
        Me.Chk_PERVAL_M_type_hotel.Location = New System.Drawing.Point(377, 140)
        Me.Chk_PERVAL_M_type_hotel.Name = "Chk_PERVAL_M_type_hotel"
        Me.Chk_PERVAL_M_type_hotel.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_type_hotel.TabIndex = 72
        Me.Chk_PERVAL_M_type_hotel.Text = "hotel"
        Me.Chk_PERVAL_M_type_hotel.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_chateau
        '
        Me.Chk_PERVAL_M_type_chateau.AutoSize = True
        Me.Chk_PERVAL_M_type_chateau.Location = New System.Drawing.Point(494, 120)
        Me.Chk_PERVAL_M_type_chateau.Name = "Chk_PERVAL_M_type_chateau"
        Me.Chk_PERVAL_M_type_chateau.Size = New System.Drawing.Size(63, 17)
        Me.Chk_PERVAL_M_type_chateau.TabIndex = 73
        Me.Chk_PERVAL_M_type_chateau.Text = "château"
        Me.Chk_PERVAL_M_type_chateau.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_type_divers
        '
        Me.Chk_PERVAL_M_type_divers.AutoSize = True
        Me.Chk_PERVAL_M_type_divers.Location = New System.Drawing.Point(548, 140)
        Me.Chk_PERVAL_M_type_divers.Name = "Chk_PERVAL_M_type_divers"
        Me.Chk_PERVAL_M_type_divers.Size = New System.Drawing.Size(50, 17)
        Me.Chk_PERVAL_M_type_divers.TabIndex = 74
        Me.Chk_PERVAL_M_type_divers.Text = "divers"
        Me.Chk_PERVAL_M_type_divers.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_CoproH_oui
        '
        Me.Chk_PERVAL_M_CoproH_oui.AutoSize = True
        Me.Chk_PERVAL_M_CoproH_oui.Location = New System.Drawing.Point(115, 240)
        Me.Chk_PERVAL_M_CoproH_oui.Name = "Chk_PERVAL_M_CoproH_oui"
        Me.Chk_PERVAL_M_CoproH_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_CoproH_oui.TabIndex = 75
        Me.Chk_PERVAL_M_CoproH_oui.Text = "Oui"
        Me.Chk_PERVAL_M_CoproH_oui.UseVisualStyleBackColor = True
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(12, 239)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(80, 13)
        Me.Label101.TabIndex = 76
        Me.Label101.Text = "Copropriété / H"
        '
        'Txt_PERVAL_M_Surf_Hab
        '
        Me.Txt_PERVAL_M_Surf_Hab.Location = New System.Drawing.Point(115, 165)
        Me.Txt_PERVAL_M_Surf_Hab.Name = "Txt_PERVAL_M_Surf_Hab"
        Me.Txt_PERVAL_M_Surf_Hab.Size = New System.Drawing.Size(70, 20)
        Me.Txt_PERVAL_M_Surf_Hab.TabIndex = 77
        '
        'Txt_PERVAL_M_Surf_carrez
        '
        Me.Txt_PERVAL_M_Surf_carrez.Location = New System.Drawing.Point(115, 185)
        Me.Txt_PERVAL_M_Surf_carrez.Name = "Txt_PERVAL_M_Surf_carrez"
        Me.Txt_PERVAL_M_Surf_carrez.Size = New System.Drawing.Size(70, 20)
        Me.Txt_PERVAL_M_Surf_carrez.TabIndex = 78
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 188)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 13)
        Me.Label10.TabIndex = 80
        Me.Label10.Text = "Surface Loi Carrez"
        '
        'Txt_PERVAL_M_Nbre_piece
        '
        Me.Txt_PERVAL_M_Nbre_piece.FormattingEnabled = True
        Me.Txt_PERVAL_M_Nbre_piece.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.Txt_PERVAL_M_Nbre_piece.Location = New System.Drawing.Point(115, 207)
        Me.Txt_PERVAL_M_Nbre_piece.Name = "Txt_PERVAL_M_Nbre_piece"
        Me.Txt_PERVAL_M_Nbre_piece.Size = New System.Drawing.Size(70, 21)
        Me.Txt_PERVAL_M_Nbre_piece.TabIndex = 81
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 211)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 13)
        Me.Label12.TabIndex = 82
        Me.Label12.Text = "total Nbre pièce"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 234)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 13)
        Me.Label13.TabIndex = 84
        Me.Label13.Text = "Nbre S/Bain"
        '
        'Txt_PERVAL_M_Nbre_WC
        '
        Me.Txt_PERVAL_M_Nbre_WC.FormattingEnabled = True
        Me.Txt_PERVAL_M_Nbre_WC.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.Txt_PERVAL_M_Nbre_WC.Location = New System.Drawing.Point(115, 253)
        Me.Txt_PERVAL_M_Nbre_WC.Name = "Txt_PERVAL_M_Nbre_WC"
        Me.Txt_PERVAL_M_Nbre_WC.Size = New System.Drawing.Size(70, 21)
        Me.Txt_PERVAL_M_Nbre_WC.TabIndex = 85
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 257)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 13)
        Me.Label14.TabIndex = 86
        Me.Label14.Text = "Nbre de WC"
        '
        'Txt_PERVAL_M_Nbre_Parking
        '
        Me.Txt_PERVAL_M_Nbre_Parking.FormattingEnabled = True
        Me.Txt_PERVAL_M_Nbre_Parking.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Txt_PERVAL_M_Nbre_Parking.Location = New System.Drawing.Point(115, 315)
        Me.Txt_PERVAL_M_Nbre_Parking.Name = "Txt_PERVAL_M_Nbre_Parking"
        Me.Txt_PERVAL_M_Nbre_Parking.Size = New System.Drawing.Size(70, 21)
        Me.Txt_PERVAL_M_Nbre_Parking.TabIndex = 87
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(2, 319)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 13)
        Me.Label15.TabIndex = 88
        Me.Label15.Text = "Garage / place parking"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(200, 211)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 13)
        Me.Label16.TabIndex = 89
        Me.Label16.Text = "Nbre niveau"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(200, 237)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 90
        Me.Label17.Text = "Nbre Bâtim"
        '
        'Txt_PERVAL_M_Nbre_Niveau
        '
        Me.Txt_PERVAL_M_Nbre_Niveau.FormattingEnabled = True
        Me.Txt_PERVAL_M_Nbre_Niveau.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.Txt_PERVAL_M_Nbre_Niveau.Location = New System.Drawing.Point(265, 207)
        Me.Txt_PERVAL_M_Nbre_Niveau.Name = "Txt_PERVAL_M_Nbre_Niveau"
        Me.Txt_PERVAL_M_Nbre_Niveau.Size = New System.Drawing.Size(70, 21)
        Me.Txt_PERVAL_M_Nbre_Niveau.TabIndex = 91
        '
        'Txt_PERVAL_M_Nbre_SDB
        '
        Me.Txt_PERVAL_M_Nbre_SDB.FormattingEnabled = True
        Me.Txt_PERVAL_M_Nbre_SDB.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.Txt_PERVAL_M_Nbre_SDB.Location = New System.Drawing.Point(115, 230)
        Me.Txt_PERVAL_M_Nbre_SDB.Name = "Txt_PERVAL_M_Nbre_SDB"
        Me.Txt_PERVAL_M_Nbre_SDB.Size = New System.Drawing.Size(70, 21)
        Me.Txt_PERVAL_M_Nbre_SDB.TabIndex = 92
        '
        'Txt_PERVAL_M_Nbre_Batiment
        '
        Me.Txt_PERVAL_M_Nbre_Batiment.FormattingEnabled = True
        Me.Txt_PERVAL_M_Nbre_Batiment.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.Txt_PERVAL_M_Nbre_Batiment.Location = New System.Drawing.Point(265, 233)
        Me.Txt_PERVAL_M_Nbre_Batiment.Name = "Txt_PERVAL_M_Nbre_Batiment"
        Me.Txt_PERVAL_M_Nbre_Batiment.Size = New System.Drawing.Size(70, 21)
        Me.Txt_PERVAL_M_Nbre_Batiment.TabIndex = 93
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 341)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 13)
        Me.Label18.TabIndex = 94
        Me.Label18.Text = "Dépendance"
        '
        'Chk_PERVAL_M_Dependance_oui
        '
        Me.Chk_PERVAL_M_Dependance_oui.AutoSize = True
        Me.Chk_PERVAL_M_Dependance_oui.Location = New System.Drawing.Point(123, 370)
        Me.Chk_PERVAL_M_Dependance_oui.Name = "Chk_PERVAL_M_Dependance_oui"
        Me.Chk_PERVAL_M_Dependance_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Dependance_oui.TabIndex = 95
        Me.Chk_PERVAL_M_Dependance_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Dependance_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_soussol
        '
        Me.Chk_PERVAL_M_composition_soussol.AutoSize = True
        Me.Chk_PERVAL_M_composition_soussol.Location = New System.Drawing.Point(123, 390)
        Me.Chk_PERVAL_M_composition_soussol.Name = "Chk_PERVAL_M_composition_soussol"
        Me.Chk_PERVAL_M_composition_soussol.Size = New System.Drawing.Size(70, 17)
        Me.Chk_PERVAL_M_composition_soussol.TabIndex = 96
        Me.Chk_PERVAL_M_composition_soussol.Text = "sous sol"
        Me.Chk_PERVAL_M_composition_soussol.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_cellier
        '
        Me.Chk_PERVAL_M_composition_cellier.AutoSize = True
        Me.Chk_PERVAL_M_composition_cellier.Location = New System.Drawing.Point(230, 320)
        Me.Chk_PERVAL_M_composition_cellier.Name = "Chk_PERVAL_M_composition_cellier"
        Me.Chk_PERVAL_M_composition_cellier.Size = New System.Drawing.Size(55, 17)
        Me.Chk_PERVAL_M_composition_cellier.TabIndex = 97
        Me.Chk_PERVAL_M_composition_cellier.Text = "cellier"
        Me.Chk_PERVAL_M_composition_cellier.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_cave
        '
        Me.Chk_PERVAL_M_composition_cave.AutoSize = True
        Me.Chk_PERVAL_M_composition_cave.Location = New System.Drawing.Point(341, 320)
        Me.Chk_PERVAL_M_composition_cave.Name = "Chk_PERVAL_M_composition_cave"
        Me.Chk_PERVAL_M_composition_cave.Size = New System.Drawing.Size(46, 17)
        Me.Chk_PERVAL_M_composition_cave.TabIndex = 98
        Me.Chk_PERVAL_M_composition_cave.Text = "cave"
        Me.Chk_PERVAL_M_composition_cave.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_grnier
        '
        Me.Chk_PERVAL_M_composition_grnier.AutoSize = True
        Me.Chk_PERVAL_M_composition_grnier.Location = New System.Drawing.Point(230, 340)
        Me.Chk_PERVAL_M_composition_grnier.Name = "Chk_PERVAL_M_composition_grnier"
        Me.Chk_PERVAL_M_composition_grnier.Size = New System.Drawing.Size(51, 17)
        Me.Chk_PERVAL_M_composition_grnier.TabIndex = 99
        Me.Chk_PERVAL_M_composition_grnier.Text = "grnier"
        Me.Chk_PERVAL_M_composition_grnier.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_terrasse
        '
        Me.Chk_PERVAL_M_composition_terrasse.AutoSize = True
        Me.Chk_PERVAL_M_composition_terrasse.Location = New System.Drawing.Point(341, 340)
        Me.Chk_PERVAL_M_composition_terrasse.Name = "Chk_PERVAL_M_composition_terrasse"
        Me.Chk_PERVAL_M_composition_terrasse.Size = New System.Drawing.Size(66, 17)
        Me.Chk_PERVAL_M_composition_terrasse.TabIndex = 100
        Me.Chk_PERVAL_M_composition_terrasse.Text = "terrasse"
        Me.Chk_PERVAL_M_composition_terrasse.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_comble
        '
        Me.Chk_PERVAL_M_composition_comble.AutoSize = True
        Me.Chk_PERVAL_M_composition_comble.Location = New System.Drawing.Point(230, 300)
        Me.Chk_PERVAL_M_composition_comble.Name = "Chk_PERVAL_M_composition_comble"
        Me.Chk_PERVAL_M_composition_comble.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_composition_comble.TabIndex = 102
        Me.Chk_PERVAL_M_composition_comble.Text = "combles"
        Me.Chk_PERVAL_M_composition_comble.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_balcon
        '
        Me.Chk_PERVAL_M_composition_balcon.AutoSize = True
        Me.Chk_PERVAL_M_composition_balcon.Location = New System.Drawing.Point(341, 300)
        Me.Chk_PERVAL_M_composition_balcon.Name = "Chk_PERVAL_M_composition_balcon"
        Me.Chk_PERVAL_M_composition_balcon.Size = New System.Drawing.Size(59, 17)
        Me.Chk_PERVAL_M_composition_balcon.TabIndex = 101
        Me.Chk_PERVAL_M_composition_balcon.Text = "balcon"
        Me.Chk_PERVAL_M_composition_balcon.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_etang
        '
        Me.Chk_PERVAL_M_composition_etang.AutoSize = True
        Me.Chk_PERVAL_M_composition_etang.Location = New System.Drawing.Point(7, 390)
        Me.Chk_PERVAL_M_composition_etang.Name = "Chk_PERVAL_M_composition_etang"
        Me.Chk_PERVAL_M_composition_etang.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_composition_etang.TabIndex = 103
        Me.Chk_PERVAL_M_composition_etang.Text = "étang"
        Me.Chk_PERVAL_M_composition_etang.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_jardin
        '
        Me.Chk_PERVAL_M_composition_jardin.AutoSize = True
        Me.Chk_PERVAL_M_composition_jardin.Location = New System.Drawing.Point(6, 373)
        Me.Chk_PERVAL_M_composition_jardin.Name = "Chk_PERVAL_M_composition_jardin"
        Me.Chk_PERVAL_M_composition_jardin.Size = New System.Drawing.Size(55, 17)
        Me.Chk_PERVAL_M_composition_jardin.TabIndex = 104
        Me.Chk_PERVAL_M_composition_jardin.Text = "jardin"
        Me.Chk_PERVAL_M_composition_jardin.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_tennis
        '
        Me.Chk_PERVAL_M_composition_tennis.AutoSize = True
        Me.Chk_PERVAL_M_composition_tennis.Location = New System.Drawing.Point(4, 357)
        Me.Chk_PERVAL_M_composition_tennis.Name = "Chk_PERVAL_M_composition_tennis"
        Me.Chk_PERVAL_M_composition_tennis.Size = New System.Drawing.Size(57, 17)
        Me.Chk_PERVAL_M_composition_tennis.TabIndex = 105
        Me.Chk_PERVAL_M_composition_tennis.Text = "tennis"
        Me.Chk_PERVAL_M_composition_tennis.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(91, 287)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(511, 21)
        Me.GroupBox1.TabIndex = 106
        Me.GroupBox1.TabStop = False
        '
        'Chk_PERVAL_M_MetragePro_oui
        '
        Me.Chk_PERVAL_M_MetragePro_oui.AutoSize = True
        Me.Chk_PERVAL_M_MetragePro_oui.Location = New System.Drawing.Point(115, 413)
        Me.Chk_PERVAL_M_MetragePro_oui.Name = "Chk_PERVAL_M_MetragePro_oui"
        Me.Chk_PERVAL_M_MetragePro_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_MetragePro_oui.TabIndex = 108
        Me.Chk_PERVAL_M_MetragePro_oui.Text = "Oui"
        Me.Chk_PERVAL_M_MetragePro_oui.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_M_SurfaceTerrain
        '
        Me.Txt_PERVAL_M_SurfaceTerrain.Location = New System.Drawing.Point(102, 440)
        Me.Txt_PERVAL_M_SurfaceTerrain.Name = "Txt_PERVAL_M_SurfaceTerrain"
        Me.Txt_PERVAL_M_SurfaceTerrain.Size = New System.Drawing.Size(83, 20)
        Me.Txt_PERVAL_M_SurfaceTerrain.TabIndex = 110
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(228, 373)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(82, 13)
        Me.Label19.TabIndex = 111
        Me.Label19.Text = "piscine intérieur"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(228, 393)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 112
        Me.Label9.Text = "piscine annexe"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 444)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 13)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "Surface terrain"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(228, 350)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 13)
        Me.Label20.TabIndex = 114
        Me.Label20.Text = "Espace extérieur / "
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(91, 347)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(551, 25)
        Me.GroupBox2.TabIndex = 115
        Me.GroupBox2.TabStop = False
        '
        'Chk_PERVAL_M_composition_piscine
        '
        Me.Chk_PERVAL_M_composition_piscine.AutoSize = True
        Me.Chk_PERVAL_M_composition_piscine.Location = New System.Drawing.Point(341, 373)
        Me.Chk_PERVAL_M_composition_piscine.Name = "Chk_PERVAL_M_composition_piscine"
        Me.Chk_PERVAL_M_composition_piscine.Size = New System.Drawing.Size(59, 17)
        Me.Chk_PERVAL_M_composition_piscine.TabIndex = 116
        Me.Chk_PERVAL_M_composition_piscine.Text = "piscine"
        Me.Chk_PERVAL_M_composition_piscine.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_composition_anneau
        '
        Me.Chk_PERVAL_M_composition_anneau.AutoSize = True
        Me.Chk_PERVAL_M_composition_anneau.Location = New System.Drawing.Point(343, 390)
        Me.Chk_PERVAL_M_composition_anneau.Name = "Chk_PERVAL_M_composition_anneau"
        Me.Chk_PERVAL_M_composition_anneau.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_composition_anneau.TabIndex = 117
        Me.Chk_PERVAL_M_composition_anneau.Text = "anneau"
        Me.Chk_PERVAL_M_composition_anneau.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(91, 338)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(551, 4)
        Me.GroupBox3.TabIndex = 118
        Me.GroupBox3.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(91, 367)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(551, 40)
        Me.GroupBox4.TabIndex = 120
        Me.GroupBox4.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(91, 468)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(551, 4)
        Me.GroupBox5.TabIndex = 121
        Me.GroupBox5.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Location = New System.Drawing.Point(91, 410)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(551, 58)
        Me.GroupBox6.TabIndex = 122
        Me.GroupBox6.TabStop = False
        '
        'Txt_PERVAL_M_Orientation
        '
        Me.Txt_PERVAL_M_Orientation.FormattingEnabled = True
        Me.Txt_PERVAL_M_Orientation.Items.AddRange(New Object() {"NORD", "NORD EST", "NORD  OUEST", "SUD", "SUD EST", "SUD OUEST", "ESr-OUEST", "ESr", "OUEST"})
        Me.Txt_PERVAL_M_Orientation.Location = New System.Drawing.Point(654, 382)
        Me.Txt_PERVAL_M_Orientation.Name = "Txt_PERVAL_M_Orientation"
        Me.Txt_PERVAL_M_Orientation.Size = New System.Drawing.Size(70, 21)
        Me.Txt_PERVAL_M_Orientation.TabIndex = 123
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 468)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 13)
        Me.Label11.TabIndex = 124
        Me.Label11.Text = "GES / DPE"
        '
        'Chk_PERVAL_M_Perfo_GES
        '
        Me.Chk_PERVAL_M_Perfo_GES.FormattingEnabled = True
        Me.Chk_PERVAL_M_Perfo_GES.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G"})
        Me.Chk_PERVAL_M_Perfo_GES.Location = New System.Drawing.Point(115, 490)
        Me.Chk_PERVAL_M_Perfo_GES.Name = "Chk_PERVAL_M_Perfo_GES"
        Me.Chk_PERVAL_M_Perfo_GES.Size = New System.Drawing.Size(70, 21)
        Me.Chk_PERVAL_M_Perfo_GES.TabIndex = 125
        '
        'Chk_PERVAL_M_Perfo_DPE
        '
        Me.Chk_PERVAL_M_Perfo_DPE.FormattingEnabled = True
        Me.Chk_PERVAL_M_Perfo_DPE.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G"})
        Me.Chk_PERVAL_M_Perfo_DPE.Location = New System.Drawing.Point(115, 464)
        Me.Chk_PERVAL_M_Perfo_DPE.Name = "Chk_PERVAL_M_Perfo_DPE"
        Me.Chk_PERVAL_M_Perfo_DPE.Size = New System.Drawing.Size(70, 21)
        Me.Chk_PERVAL_M_Perfo_DPE.TabIndex = 126
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(199, 447)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(55, 13)
        Me.Label26.TabIndex = 127
        Me.Label26.Text = "Energie R"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(342, 447)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(61, 13)
        Me.Label27.TabIndex = 128
        Me.Label27.Text = "Energie P"
        '
        'Txt_PERVAL_M_EnergieR_Autre
        '
        Me.Txt_PERVAL_M_EnergieR_Autre.Location = New System.Drawing.Point(215, 527)
        Me.Txt_PERVAL_M_EnergieR_Autre.Name = "Txt_PERVAL_M_EnergieR_Autre"
        Me.Txt_PERVAL_M_EnergieR_Autre.Size = New System.Drawing.Size(88, 20)
        Me.Txt_PERVAL_M_EnergieR_Autre.TabIndex = 129
        '
        'Txt_PERVAL_M_EnergieP_autre
        '
        Me.Txt_PERVAL_M_EnergieP_autre.Location = New System.Drawing.Point(360, 527)
        Me.Txt_PERVAL_M_EnergieP_autre.Name = "Txt_PERVAL_M_EnergieP_autre"
        Me.Txt_PERVAL_M_EnergieP_autre.Size = New System.Drawing.Size(106, 20)
        Me.Txt_PERVAL_M_EnergieP_autre.TabIndex = 130
        '
        'Chk_PERVAL_M_Usage_hab
        '
        Me.Chk_PERVAL_M_Usage_hab.AutoSize = True
        Me.Chk_PERVAL_M_Usage_hab.Location = New System.Drawing.Point(493, 360)
        Me.Chk_PERVAL_M_Usage_hab.Name = "Chk_PERVAL_M_Usage_hab"
        Me.Chk_PERVAL_M_Usage_hab.Size = New System.Drawing.Size(50, 17)
        Me.Chk_PERVAL_M_Usage_hab.TabIndex = 131
        Me.Chk_PERVAL_M_Usage_hab.Text = "habit"
        Me.Chk_PERVAL_M_Usage_hab.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(199, 240)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(87, 13)
        Me.Label25.TabIndex = 132
        Me.Label25.Text = "Etat d'occupation"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(200, 225)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(39, 13)
        Me.Label24.TabIndex = 134
        Me.Label24.Text = "usage"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(342, 211)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(46, 13)
        Me.Label23.TabIndex = 134
        Me.Label23.Text = "Vitrage"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(199, 297)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(110, 13)
        Me.Label21.TabIndex = 133
        Me.Label21.Text = "composition salle / lot"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(550, 385)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 13)
        Me.Label7.TabIndex = 136
        Me.Label7.Text = "orientation principal"
        '
        'Chk_PERVAL_M_Usage_pro
        '
        Me.Chk_PERVAL_M_Usage_pro.AutoSize = True
        Me.Chk_PERVAL_M_Usage_pro.Location = New System.Drawing.Point(549, 360)
        Me.Chk_PERVAL_M_Usage_pro.Name = "Chk_PERVAL_M_Usage_pro"
        Me.Chk_PERVAL_M_Usage_pro.Size = New System.Drawing.Size(56, 17)
        Me.Chk_PERVAL_M_Usage_pro.TabIndex = 136
        Me.Chk_PERVAL_M_Usage_pro.Text = "profess."
        Me.Chk_PERVAL_M_Usage_pro.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Usage_mixte
        '
        Me.Chk_PERVAL_M_Usage_mixte.AutoSize = True
        Me.Chk_PERVAL_M_Usage_mixte.Location = New System.Drawing.Point(493, 377)
        Me.Chk_PERVAL_M_Usage_mixte.Name = "Chk_PERVAL_M_Usage_mixte"
        Me.Chk_PERVAL_M_Usage_mixte.Size = New System.Drawing.Size(51, 17)
        Me.Chk_PERVAL_M_Usage_mixte.TabIndex = 137
        Me.Chk_PERVAL_M_Usage_mixte.Text = "mixte"
        Me.Chk_PERVAL_M_Usage_mixte.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Occupation_non
        '
        Me.Chk_PERVAL_M_Occupation_non.AutoSize = True
        Me.Chk_PERVAL_M_Occupation_non.Location = New System.Drawing.Point(19, 551)
        Me.Chk_PERVAL_M_Occupation_non.Name = "Chk_PERVAL_M_Occupation_non"
        Me.Chk_PERVAL_M_Occupation_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Occupation_non.TabIndex = 138
        Me.Chk_PERVAL_M_Occupation_non.Text = "Non"
        Me.Chk_PERVAL_M_Occupation_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Occupation_oui
        '
        Me.Chk_PERVAL_M_Occupation_oui.AutoSize = True
        Me.Chk_PERVAL_M_Occupation_oui.Location = New System.Drawing.Point(19, 566)
        Me.Chk_PERVAL_M_Occupation_oui.Name = "Chk_PERVAL_M_Occupation_oui"
        Me.Chk_PERVAL_M_Occupation_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Occupation_oui.TabIndex = 140
        Me.Chk_PERVAL_M_Occupation_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Occupation_oui.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 533)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(187, 13)
        Me.Label22.TabIndex = 141
        Me.Label22.Text = "Systeme de chauffage / chauffe eau"
        '
        'Chk_PERVAL_M_EnergieR_PAC
        '
        Me.Chk_PERVAL_M_EnergieR_PAC.AutoSize = True
        Me.Chk_PERVAL_M_EnergieR_PAC.Location = New System.Drawing.Point(215, 465)
        Me.Chk_PERVAL_M_EnergieR_PAC.Name = "Chk_PERVAL_M_EnergieR_PAC"
        Me.Chk_PERVAL_M_EnergieR_PAC.Size = New System.Drawing.Size(47, 17)
        Me.Chk_PERVAL_M_EnergieR_PAC.TabIndex = 142
        Me.Chk_PERVAL_M_EnergieR_PAC.Text = "PAC"
        Me.Chk_PERVAL_M_EnergieR_PAC.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieP_elec
        '
        Me.Chk_PERVAL_M_EnergieP_elec.AutoSize = True
        Me.Chk_PERVAL_M_EnergieP_elec.Location = New System.Drawing.Point(360, 465)
        Me.Chk_PERVAL_M_EnergieP_elec.Name = "Chk_PERVAL_M_EnergieP_elec"
        Me.Chk_PERVAL_M_EnergieP_elec.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_EnergieP_elec.TabIndex = 143
        Me.Chk_PERVAL_M_EnergieP_elec.Text = "Elec"
        Me.Chk_PERVAL_M_EnergieP_elec.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieR_panneau
        '
        Me.Chk_PERVAL_M_EnergieR_panneau.AutoSize = True
        Me.Chk_PERVAL_M_EnergieR_panneau.Location = New System.Drawing.Point(215, 481)
        Me.Chk_PERVAL_M_EnergieR_panneau.Name = "Chk_PERVAL_M_EnergieR_panneau"
        Me.Chk_PERVAL_M_EnergieR_panneau.Size = New System.Drawing.Size(65, 17)
        Me.Chk_PERVAL_M_EnergieR_panneau.TabIndex = 144
        Me.Chk_PERVAL_M_EnergieR_panneau.Text = "panneau"
        Me.Chk_PERVAL_M_EnergieR_panneau.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieR_ChauffeEau
        '
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau.AutoSize = True
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau.Location = New System.Drawing.Point(215, 497)
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau.Name = "Chk_PERVAL_M_EnergieR_ChauffeEau"
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau.Size = New System.Drawing.Size(79, 17)
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau.TabIndex = 145
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau.Text = "chauffe eau"
        Me.Chk_PERVAL_M_EnergieR_ChauffeEau.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieP_fioul
        '
        Me.Chk_PERVAL_M_EnergieP_fioul.AutoSize = True
        Me.Chk_PERVAL_M_EnergieP_fioul.Location = New System.Drawing.Point(360, 497)
        Me.Chk_PERVAL_M_EnergieP_fioul.Name = "Chk_PERVAL_M_EnergieP_fioul"
        Me.Chk_PERVAL_M_EnergieP_fioul.Size = New System.Drawing.Size(44, 17)
        Me.Chk_PERVAL_M_EnergieP_fioul.TabIndex = 146
        Me.Chk_PERVAL_M_EnergieP_fioul.Text = "fioul"
        Me.Chk_PERVAL_M_EnergieP_fioul.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieR_Hydro
        '
        Me.Chk_PERVAL_M_EnergieR_Hydro.AutoSize = True
        Me.Chk_PERVAL_M_EnergieR_Hydro.Location = New System.Drawing.Point(215, 512)
        Me.Chk_PERVAL_M_EnergieR_Hydro.Name = "Chk_PERVAL_M_EnergieR_Hydro"
        Me.Chk_PERVAL_M_EnergieR_Hydro.Size = New System.Drawing.Size(64, 17)
        Me.Chk_PERVAL_M_EnergieR_Hydro.TabIndex = 147
        Me.Chk_PERVAL_M_EnergieR_Hydro.Text = "Hydroélec"
        Me.Chk_PERVAL_M_EnergieR_Hydro.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieP_gaz
        '
        Me.Chk_PERVAL_M_EnergieP_gaz.AutoSize = True
        Me.Chk_PERVAL_M_EnergieP_gaz.Location = New System.Drawing.Point(360, 481)
        Me.Chk_PERVAL_M_EnergieP_gaz.Name = "Chk_PERVAL_M_EnergieP_gaz"
        Me.Chk_PERVAL_M_EnergieP_gaz.Size = New System.Drawing.Size(40, 17)
        Me.Chk_PERVAL_M_EnergieP_gaz.TabIndex = 148
        Me.Chk_PERVAL_M_EnergieP_gaz.Text = "gaz"
        Me.Chk_PERVAL_M_EnergieP_gaz.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieR_Autre
        '
        Me.Chk_PERVAL_M_EnergieR_Autre.AutoSize = True
        Me.Chk_PERVAL_M_EnergieR_Autre.Location = New System.Drawing.Point(215, 528)
        Me.Chk_PERVAL_M_EnergieR_Autre.Name = "Chk_PERVAL_M_EnergieR_Autre"
        Me.Chk_PERVAL_M_EnergieR_Autre.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_EnergieR_Autre.TabIndex = 149
        Me.Chk_PERVAL_M_EnergieR_Autre.Text = "autre"
        Me.Chk_PERVAL_M_EnergieR_Autre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieP_charbon
        '
        Me.Chk_PERVAL_M_EnergieP_charbon.AutoSize = True
        Me.Chk_PERVAL_M_EnergieP_charbon.Location = New System.Drawing.Point(360, 512)
        Me.Chk_PERVAL_M_EnergieP_charbon.Name = "Chk_PERVAL_M_EnergieP_charbon"
        Me.Chk_PERVAL_M_EnergieP_charbon.Size = New System.Drawing.Size(58, 17)
        Me.Chk_PERVAL_M_EnergieP_charbon.TabIndex = 150
        Me.Chk_PERVAL_M_EnergieP_charbon.Text = "charbon"
        Me.Chk_PERVAL_M_EnergieP_charbon.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieR_Biomasse
        '
        Me.Chk_PERVAL_M_EnergieR_Biomasse.AutoSize = True
        Me.Chk_PERVAL_M_EnergieR_Biomasse.Location = New System.Drawing.Point(280, 465)
        Me.Chk_PERVAL_M_EnergieR_Biomasse.Name = "Chk_PERVAL_M_EnergieR_Biomasse"
        Me.Chk_PERVAL_M_EnergieR_Biomasse.Size = New System.Drawing.Size(76, 17)
        Me.Chk_PERVAL_M_EnergieR_Biomasse.TabIndex = 151
        Me.Chk_PERVAL_M_EnergieR_Biomasse.Text = "biomasse"
        Me.Chk_PERVAL_M_EnergieR_Biomasse.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieP_autre
        '
        Me.Chk_PERVAL_M_EnergieP_autre.AutoSize = True
        Me.Chk_PERVAL_M_EnergieP_autre.Location = New System.Drawing.Point(360, 528)
        Me.Chk_PERVAL_M_EnergieP_autre.Name = "Chk_PERVAL_M_EnergieP_autre"
        Me.Chk_PERVAL_M_EnergieP_autre.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_EnergieP_autre.TabIndex = 152
        Me.Chk_PERVAL_M_EnergieP_autre.Text = "autre"
        Me.Chk_PERVAL_M_EnergieP_autre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieR_Eolien
        '
        Me.Chk_PERVAL_M_EnergieR_Eolien.AutoSize = True
        Me.Chk_PERVAL_M_EnergieR_Eolien.Location = New System.Drawing.Point(280, 481)
        Me.Chk_PERVAL_M_EnergieR_Eolien.Name = "Chk_PERVAL_M_EnergieR_Eolien"
        Me.Chk_PERVAL_M_EnergieR_Eolien.Size = New System.Drawing.Size(52, 17)
        Me.Chk_PERVAL_M_EnergieR_Eolien.TabIndex = 153
        Me.Chk_PERVAL_M_EnergieR_Eolien.Text = "eolien"
        Me.Chk_PERVAL_M_EnergieR_Eolien.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieP_bois
        '
        Me.Chk_PERVAL_M_EnergieP_bois.AutoSize = True
        Me.Chk_PERVAL_M_EnergieP_bois.Location = New System.Drawing.Point(425, 497)
        Me.Chk_PERVAL_M_EnergieP_bois.Name = "Chk_PERVAL_M_EnergieP_bois"
        Me.Chk_PERVAL_M_EnergieP_bois.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_EnergieP_bois.TabIndex = 154
        Me.Chk_PERVAL_M_EnergieP_bois.Text = "bois"
        Me.Chk_PERVAL_M_EnergieP_bois.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_EnergieP_reseau
        '
        Me.Chk_PERVAL_M_EnergieP_reseau.AutoSize = True
        Me.Chk_PERVAL_M_EnergieP_reseau.Location = New System.Drawing.Point(425, 512)
        Me.Chk_PERVAL_M_EnergieP_reseau.Name = "Chk_PERVAL_M_EnergieP_reseau"
        Me.Chk_PERVAL_M_EnergieP_reseau.Size = New System.Drawing.Size(57, 17)
        Me.Chk_PERVAL_M_EnergieP_reseau.TabIndex = 155
        Me.Chk_PERVAL_M_EnergieP_reseau.Text = "reseau"
        Me.Chk_PERVAL_M_EnergieP_reseau.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Construction_vetuste
        '
        Me.Chk_PERVAL_M_Construction_vetuste.AutoSize = True
        Me.Chk_PERVAL_M_Construction_vetuste.Location = New System.Drawing.Point(654, 346)
        Me.Chk_PERVAL_M_Construction_vetuste.Name = "Chk_PERVAL_M_Construction_vetuste"
        Me.Chk_PERVAL_M_Construction_vetuste.Size = New System.Drawing.Size(65, 17)
        Me.Chk_PERVAL_M_Construction_vetuste.TabIndex = 156
        Me.Chk_PERVAL_M_Construction_vetuste.Text = "vétusté"
        Me.Chk_PERVAL_M_Construction_vetuste.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Construction_moyen
        '
        Me.Chk_PERVAL_M_Construction_moyen.AutoSize = True
        Me.Chk_PERVAL_M_Construction_moyen.Location = New System.Drawing.Point(654, 362)
        Me.Chk_PERVAL_M_Construction_moyen.Name = "Chk_PERVAL_M_Construction_moyen"
        Me.Chk_PERVAL_M_Construction_moyen.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_Construction_moyen.TabIndex = 157
        Me.Chk_PERVAL_M_Construction_moyen.Text = "moyen"
        Me.Chk_PERVAL_M_Construction_moyen.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(567, 211)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 13)
        Me.Label29.TabIndex = 159
        Me.Label29.Text = "Matériaux utilisés "
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(568, 346)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(67, 13)
        Me.Label28.TabIndex = 160
        Me.Label28.Text = "Construction"
        '
        'Chk_PERVAL_M_Construction_bon
        '
        Me.Chk_PERVAL_M_Construction_bon.AutoSize = True
        Me.Chk_PERVAL_M_Construction_bon.Location = New System.Drawing.Point(654, 329)
        Me.Chk_PERVAL_M_Construction_bon.Name = "Chk_PERVAL_M_Construction_bon"
        Me.Chk_PERVAL_M_Construction_bon.Size = New System.Drawing.Size(43, 17)
        Me.Chk_PERVAL_M_Construction_bon.TabIndex = 161
        Me.Chk_PERVAL_M_Construction_bon.Text = "bon"
        Me.Chk_PERVAL_M_Construction_bon.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_beton
        '
        Me.Chk_PERVAL_M_Materiaux_beton.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_beton.Location = New System.Drawing.Point(566, 227)
        Me.Chk_PERVAL_M_Materiaux_beton.Name = "Chk_PERVAL_M_Materiaux_beton"
        Me.Chk_PERVAL_M_Materiaux_beton.Size = New System.Drawing.Size(51, 17)
        Me.Chk_PERVAL_M_Materiaux_beton.TabIndex = 162
        Me.Chk_PERVAL_M_Materiaux_beton.Text = "béton"
        Me.Chk_PERVAL_M_Materiaux_beton.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_bois
        '
        Me.Chk_PERVAL_M_Materiaux_bois.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_bois.Location = New System.Drawing.Point(567, 243)
        Me.Chk_PERVAL_M_Materiaux_bois.Name = "Chk_PERVAL_M_Materiaux_bois"
        Me.Chk_PERVAL_M_Materiaux_bois.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Materiaux_bois.TabIndex = 163
        Me.Chk_PERVAL_M_Materiaux_bois.Text = "bois"
        Me.Chk_PERVAL_M_Materiaux_bois.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_pierre
        '
        Me.Chk_PERVAL_M_Materiaux_pierre.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_pierre.Location = New System.Drawing.Point(643, 211)
        Me.Chk_PERVAL_M_Materiaux_pierre.Name = "Chk_PERVAL_M_Materiaux_pierre"
        Me.Chk_PERVAL_M_Materiaux_pierre.Size = New System.Drawing.Size(51, 17)
        Me.Chk_PERVAL_M_Materiaux_pierre.TabIndex = 164
        Me.Chk_PERVAL_M_Materiaux_pierre.Text = "pierre"
        Me.Chk_PERVAL_M_Materiaux_pierre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_terre
        '
        Me.Chk_PERVAL_M_Materiaux_terre.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_terre.Location = New System.Drawing.Point(654, 227)
        Me.Chk_PERVAL_M_Materiaux_terre.Name = "Chk_PERVAL_M_Materiaux_terre"
        Me.Chk_PERVAL_M_Materiaux_terre.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Materiaux_terre.TabIndex = 165
        Me.Chk_PERVAL_M_Materiaux_terre.Text = "terre"
        Me.Chk_PERVAL_M_Materiaux_terre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_pierretaille
        '
        Me.Chk_PERVAL_M_Materiaux_pierretaille.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_pierretaille.Location = New System.Drawing.Point(643, 258)
        Me.Chk_PERVAL_M_Materiaux_pierretaille.Name = "Chk_PERVAL_M_Materiaux_pierretaille"
        Me.Chk_PERVAL_M_Materiaux_pierretaille.Size = New System.Drawing.Size(85, 17)
        Me.Chk_PERVAL_M_Materiaux_pierretaille.TabIndex = 166
        Me.Chk_PERVAL_M_Materiaux_pierretaille.Text = "Pierre tailles"
        Me.Chk_PERVAL_M_Materiaux_pierretaille.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_brique
        '
        Me.Chk_PERVAL_M_Materiaux_brique.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_brique.Location = New System.Drawing.Point(700, 211)
        Me.Chk_PERVAL_M_Materiaux_brique.Name = "Chk_PERVAL_M_Materiaux_brique"
        Me.Chk_PERVAL_M_Materiaux_brique.Size = New System.Drawing.Size(56, 17)
        Me.Chk_PERVAL_M_Materiaux_brique.TabIndex = 167
        Me.Chk_PERVAL_M_Materiaux_brique.Text = "brique"
        Me.Chk_PERVAL_M_Materiaux_brique.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_metal
        '
        Me.Chk_PERVAL_M_Materiaux_metal.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_metal.Location = New System.Drawing.Point(643, 276)
        Me.Chk_PERVAL_M_Materiaux_metal.Name = "Chk_PERVAL_M_Materiaux_metal"
        Me.Chk_PERVAL_M_Materiaux_metal.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_Materiaux_metal.TabIndex = 168
        Me.Chk_PERVAL_M_Materiaux_metal.Text = "métal"
        Me.Chk_PERVAL_M_Materiaux_metal.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Materiaux_autre
        '
        Me.Chk_PERVAL_M_Materiaux_autre.AutoSize = True
        Me.Chk_PERVAL_M_Materiaux_autre.Location = New System.Drawing.Point(700, 227)
        Me.Chk_PERVAL_M_Materiaux_autre.Name = "Chk_PERVAL_M_Materiaux_autre"
        Me.Chk_PERVAL_M_Materiaux_autre.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_Materiaux_autre.TabIndex = 169
        Me.Chk_PERVAL_M_Materiaux_autre.Text = "autre"
        Me.Chk_PERVAL_M_Materiaux_autre.UseVisualStyleBackColor = True
        '
        'Btn_PERVAL_M_Valider
        '
        Me.Btn_PERVAL_M_Valider.Location = New System.Drawing.Point(472, 618)
        Me.Btn_PERVAL_M_Valider.Name = "Btn_PERVAL_M_Valider"
        Me.Btn_PERVAL_M_Valider.Size = New System.Drawing.Size(100, 50)
        Me.Btn_PERVAL_M_Valider.TabIndex = 170
        Me.Btn_PERVAL_M_Valider.Text = "Valider"
        Me.Btn_PERVAL_M_Valider.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(342, 225)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(39, 13)
        Me.Label30.TabIndex = 171
        Me.Label30.Text = "usage"
        '
        'Chk_PERVAL_M_Vitrage_simple
        '
        Me.Chk_PERVAL_M_Vitrage_simple.AutoSize = True
        Me.Chk_PERVAL_M_Vitrage_simple.Location = New System.Drawing.Point(374, 248)
        Me.Chk_PERVAL_M_Vitrage_simple.Name = "Chk_PERVAL_M_Vitrage_simple"
        Me.Chk_PERVAL_M_Vitrage_simple.Size = New System.Drawing.Size(51, 17)
        Me.Chk_PERVAL_M_Vitrage_simple.TabIndex = 172
        Me.Chk_PERVAL_M_Vitrage_simple.Text = "simple"
        Me.Chk_PERVAL_M_Vitrage_simple.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Vitrage_double
        '
        Me.Chk_PERVAL_M_Vitrage_double.AutoSize = True
        Me.Chk_PERVAL_M_Vitrage_double.Location = New System.Drawing.Point(374, 264)
        Me.Chk_PERVAL_M_Vitrage_double.Name = "Chk_PERVAL_M_Vitrage_double"
        Me.Chk_PERVAL_M_Vitrage_double.Size = New System.Drawing.Size(56, 17)
        Me.Chk_PERVAL_M_Vitrage_double.TabIndex = 173
        Me.Chk_PERVAL_M_Vitrage_double.Text = "double"
        Me.Chk_PERVAL_M_Vitrage_double.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Vitrage_survitrage
        '
        Me.Chk_PERVAL_M_Vitrage_survitrage.AutoSize = True
        Me.Chk_PERVAL_M_Vitrage_survitrage.Location = New System.Drawing.Point(433, 265)
        Me.Chk_PERVAL_M_Vitrage_survitrage.Name = "Chk_PERVAL_M_Vitrage_survitrage"
        Me.Chk_PERVAL_M_Vitrage_survitrage.Size = New System.Drawing.Size(70, 17)
        Me.Chk_PERVAL_M_Vitrage_survitrage.TabIndex = 174
        Me.Chk_PERVAL_M_Vitrage_survitrage.Text = "survitrage"
        Me.Chk_PERVAL_M_Vitrage_survitrage.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Vitrage_triple
        '
        Me.Chk_PERVAL_M_Vitrage_triple.AutoSize = True
        Me.Chk_PERVAL_M_Vitrage_triple.Location = New System.Drawing.Point(433, 248)
        Me.Chk_PERVAL_M_Vitrage_triple.Name = "Chk_PERVAL_M_Vitrage_triple"
        Me.Chk_PERVAL_M_Vitrage_triple.Size = New System.Drawing.Size(51, 17)
        Me.Chk_PERVAL_M_Vitrage_triple.TabIndex = 175
        Me.Chk_PERVAL_M_Vitrage_triple.Text = "triple"
        Me.Chk_PERVAL_M_Vitrage_triple.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Vitrage_autre
        '
        Me.Chk_PERVAL_M_Vitrage_autre.AutoSize = True
        Me.Chk_PERVAL_M_Vitrage_autre.Location = New System.Drawing.Point(433, 281)
        Me.Chk_PERVAL_M_Vitrage_autre.Name = "Chk_PERVAL_M_Vitrage_autre"
        Me.Chk_PERVAL_M_Vitrage_autre.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_Vitrage_autre.TabIndex = 176
        Me.Chk_PERVAL_M_Vitrage_autre.Text = "autre"
        Me.Chk_PERVAL_M_Vitrage_autre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_VenteEtatFuture_non
        '
        Me.Chk_PERVAL_M_VenteEtatFuture_non.AutoSize = True
        Me.Chk_PERVAL_M_VenteEtatFuture_non.Location = New System.Drawing.Point(22, 905)
        Me.Chk_PERVAL_M_VenteEtatFuture_non.Name = "Chk_PERVAL_M_VenteEtatFuture_non"
        Me.Chk_PERVAL_M_VenteEtatFuture_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_VenteEtatFuture_non.TabIndex = 178
        Me.Chk_PERVAL_M_VenteEtatFuture_non.Text = "Non"
        Me.Chk_PERVAL_M_VenteEtatFuture_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_VenteEtatFuture_oui
        '
        Me.Chk_PERVAL_M_VenteEtatFuture_oui.AutoSize = True
        Me.Chk_PERVAL_M_VenteEtatFuture_oui.Location = New System.Drawing.Point(22, 920)
        Me.Chk_PERVAL_M_VenteEtatFuture_oui.Name = "Chk_PERVAL_M_VenteEtatFuture_oui"
        Me.Chk_PERVAL_M_VenteEtatFuture_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_VenteEtatFuture_oui.TabIndex = 179
        Me.Chk_PERVAL_M_VenteEtatFuture_oui.Text = "Oui"
        Me.Chk_PERVAL_M_VenteEtatFuture_oui.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_M_annee_construction
        '
        Me.Txt_PERVAL_M_annee_construction.FormattingEnabled = True
        Me.Txt_PERVAL_M_annee_construction.Items.AddRange(New Object() {"avant 1850", "1850", "1914", "1948", "1970", "1981", "1992", "2001", "2011", "HPE", "BBC ancien (avant 1948)", "BBC neuve a  ", "BBC reno", "effinergie ancien (avant 1948)", "effinergie neuf a", "effinergie reno", "91-01"})
        Me.Txt_PERVAL_M_annee_construction.Location = New System.Drawing.Point(85, 616)
        Me.Txt_PERVAL_M_annee_construction.Name = "Txt_PERVAL_M_annee_construction"
        Me.Txt_PERVAL_M_annee_construction.Size = New System.Drawing.Size(189, 21)
        Me.Txt_PERVAL_M_annee_construction.TabIndex = 180
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(12, 621)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(73, 13)
        Me.Label31.TabIndex = 181
        Me.Label31.Text = "Année Const'"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(12, 648)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(115, 13)
        Me.Label32.TabIndex = 182
        Me.Label32.Text = "Attestation achevement"
        '
        'Chk_PERVAL_M_achevement_non
        '
        Me.Chk_PERVAL_M_achevement_non.AutoSize = True
        Me.Chk_PERVAL_M_achevement_non.Location = New System.Drawing.Point(83, 689)
        Me.Chk_PERVAL_M_achevement_non.Name = "Chk_PERVAL_M_achevement_non"
        Me.Chk_PERVAL_M_achevement_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_achevement_non.TabIndex = 183
        Me.Chk_PERVAL_M_achevement_non.Text = "Non"
        Me.Chk_PERVAL_M_achevement_non.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_M_label_autre
        '
        Me.Txt_PERVAL_M_label_autre.Location = New System.Drawing.Point(73, 837)
        Me.Txt_PERVAL_M_label_autre.Name = "Txt_PERVAL_M_label_autre"
        Me.Txt_PERVAL_M_label_autre.Size = New System.Drawing.Size(197, 20)
        Me.Txt_PERVAL_M_label_autre.TabIndex = 184
        '
        'Chk_PERVAL_M_achevement_oui
        '
        Me.Chk_PERVAL_M_achevement_oui.AutoSize = True
        Me.Chk_PERVAL_M_achevement_oui.Location = New System.Drawing.Point(83, 672)
        Me.Chk_PERVAL_M_achevement_oui.Name = "Chk_PERVAL_M_achevement_oui"
        Me.Chk_PERVAL_M_achevement_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_achevement_oui.TabIndex = 185
        Me.Chk_PERVAL_M_achevement_oui.Text = "Oui"
        Me.Chk_PERVAL_M_achevement_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_avant_1850
        '
        Me.Chk_PERVAL_M_annee_avant_1850.AutoSize = True
        Me.Chk_PERVAL_M_annee_avant_1850.Location = New System.Drawing.Point(389, 616)
        Me.Chk_PERVAL_M_annee_avant_1850.Name = "Chk_PERVAL_M_annee_avant_1850"
        Me.Chk_PERVAL_M_annee_avant_1850.Size = New System.Drawing.Size(83, 17)
        Me.Chk_PERVAL_M_annee_avant_1850.TabIndex = 186
        Me.Chk_PERVAL_M_annee_avant_1850.Text = "avant 1850"
        Me.Chk_PERVAL_M_annee_avant_1850.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_1914
        '
        Me.Chk_PERVAL_M_annee_1914.AutoSize = True
        Me.Chk_PERVAL_M_annee_1914.Location = New System.Drawing.Point(389, 632)
        Me.Chk_PERVAL_M_annee_1914.Name = "Chk_PERVAL_M_annee_1914"
        Me.Chk_PERVAL_M_annee_1914.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_annee_1914.TabIndex = 187
        Me.Chk_PERVAL_M_annee_1914.Text = "1914-"
        Me.Chk_PERVAL_M_annee_1914.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_1850
        '
        Me.Chk_PERVAL_M_annee_1850.AutoSize = True
        Me.Chk_PERVAL_M_annee_1850.Location = New System.Drawing.Point(389, 648)
        Me.Chk_PERVAL_M_annee_1850.Name = "Chk_PERVAL_M_annee_1850"
        Me.Chk_PERVAL_M_annee_1850.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_annee_1850.TabIndex = 188
        Me.Chk_PERVAL_M_annee_1850.Text = "1850-"
        Me.Chk_PERVAL_M_annee_1850.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_2011
        '
        Me.Chk_PERVAL_M_annee_2011.AutoSize = True
        Me.Chk_PERVAL_M_annee_2011.Location = New System.Drawing.Point(389, 743)
        Me.Chk_PERVAL_M_annee_2011.Name = "Chk_PERVAL_M_annee_2011"
        Me.Chk_PERVAL_M_annee_2011.Size = New System.Drawing.Size(55, 17)
        Me.Chk_PERVAL_M_annee_2011.TabIndex = 189
        Me.Chk_PERVAL_M_annee_2011.Text = "2011-"
        Me.Chk_PERVAL_M_annee_2011.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_1981
        '
        Me.Chk_PERVAL_M_annee_1981.AutoSize = True
        Me.Chk_PERVAL_M_annee_1981.Location = New System.Drawing.Point(389, 680)
        Me.Chk_PERVAL_M_annee_1981.Name = "Chk_PERVAL_M_annee_1981"
        Me.Chk_PERVAL_M_annee_1981.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_annee_1981.TabIndex = 190
        Me.Chk_PERVAL_M_annee_1981.Text = "1981-"
        Me.Chk_PERVAL_M_annee_1981.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_label_BBCneuf
        '
        Me.Chk_PERVAL_M_label_BBCneuf.AutoSize = True
        Me.Chk_PERVAL_M_label_BBCneuf.Location = New System.Drawing.Point(34, 745)
        Me.Chk_PERVAL_M_label_BBCneuf.Name = "Chk_PERVAL_M_label_BBCneuf"
        Me.Chk_PERVAL_M_label_BBCneuf.Size = New System.Drawing.Size(103, 17)
        Me.Chk_PERVAL_M_label_BBCneuf.TabIndex = 191
        Me.Chk_PERVAL_M_label_BBCneuf.Text = "BBC ancien neuf"
        Me.Chk_PERVAL_M_label_BBCneuf.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_1948
        '
        Me.Chk_PERVAL_M_annee_1948.AutoSize = True
        Me.Chk_PERVAL_M_annee_1948.Location = New System.Drawing.Point(389, 664)
        Me.Chk_PERVAL_M_annee_1948.Name = "Chk_PERVAL_M_annee_1948"
        Me.Chk_PERVAL_M_annee_1948.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_annee_1948.TabIndex = 192
        Me.Chk_PERVAL_M_annee_1948.Text = "1948-"
        Me.Chk_PERVAL_M_annee_1948.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_label_HPE
        '
        Me.Chk_PERVAL_M_label_HPE.AutoSize = True
        Me.Chk_PERVAL_M_label_HPE.Location = New System.Drawing.Point(148, 791)
        Me.Chk_PERVAL_M_label_HPE.Name = "Chk_PERVAL_M_label_HPE"
        Me.Chk_PERVAL_M_label_HPE.Size = New System.Drawing.Size(48, 17)
        Me.Chk_PERVAL_M_label_HPE.TabIndex = 193
        Me.Chk_PERVAL_M_label_HPE.Text = "HPE"
        Me.Chk_PERVAL_M_label_HPE.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_label_autre
        '
        Me.Chk_PERVAL_M_label_autre.AutoSize = True
        Me.Chk_PERVAL_M_label_autre.Location = New System.Drawing.Point(10, 839)
        Me.Chk_PERVAL_M_label_autre.Name = "Chk_PERVAL_M_label_autre"
        Me.Chk_PERVAL_M_label_autre.Size = New System.Drawing.Size(53, 17)
        Me.Chk_PERVAL_M_label_autre.TabIndex = 194
        Me.Chk_PERVAL_M_label_autre.Text = "autre"
        Me.Chk_PERVAL_M_label_autre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_1970
        '
        Me.Chk_PERVAL_M_annee_1970.AutoSize = True
        Me.Chk_PERVAL_M_annee_1970.Location = New System.Drawing.Point(389, 696)
        Me.Chk_PERVAL_M_annee_1970.Name = "Chk_PERVAL_M_annee_1970"
        Me.Chk_PERVAL_M_annee_1970.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_annee_1970.TabIndex = 195
        Me.Chk_PERVAL_M_annee_1970.Text = "1970-"
        Me.Chk_PERVAL_M_annee_1970.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_label_BBCreno
        '
        Me.Chk_PERVAL_M_label_BBCreno.AutoSize = True
        Me.Chk_PERVAL_M_label_BBCreno.Location = New System.Drawing.Point(34, 763)
        Me.Chk_PERVAL_M_label_BBCreno.Name = "Chk_PERVAL_M_label_BBCreno"
        Me.Chk_PERVAL_M_label_BBCreno.Size = New System.Drawing.Size(68, 17)
        Me.Chk_PERVAL_M_label_BBCreno.TabIndex = 196
        Me.Chk_PERVAL_M_label_BBCreno.Text = "BBC reno"
        Me.Chk_PERVAL_M_label_BBCreno.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_1992
        '
        Me.Chk_PERVAL_M_annee_1992.AutoSize = True
        Me.Chk_PERVAL_M_annee_1992.Location = New System.Drawing.Point(389, 711)
        Me.Chk_PERVAL_M_annee_1992.Name = "Chk_PERVAL_M_annee_1992"
        Me.Chk_PERVAL_M_annee_1992.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_annee_1992.TabIndex = 197
        Me.Chk_PERVAL_M_annee_1992.Text = "1992-"
        Me.Chk_PERVAL_M_annee_1992.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_label_EffinergieReno
        '
        Me.Chk_PERVAL_M_label_EffinergieReno.AutoSize = True
        Me.Chk_PERVAL_M_label_EffinergieReno.Location = New System.Drawing.Point(34, 780)
        Me.Chk_PERVAL_M_label_EffinergieReno.Name = "Chk_PERVAL_M_label_EffinergieReno"
        Me.Chk_PERVAL_M_label_EffinergieReno.Size = New System.Drawing.Size(106, 17)
        Me.Chk_PERVAL_M_label_EffinergieReno.TabIndex = 198
        Me.Chk_PERVAL_M_label_EffinergieReno.Text = "Effinergie reno..."
        Me.Chk_PERVAL_M_label_EffinergieReno.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_annee_2001
        '
        Me.Chk_PERVAL_M_annee_2001.AutoSize = True
        Me.Chk_PERVAL_M_annee_2001.Location = New System.Drawing.Point(389, 727)
        Me.Chk_PERVAL_M_annee_2001.Name = "Chk_PERVAL_M_annee_2001"
        Me.Chk_PERVAL_M_annee_2001.Size = New System.Drawing.Size(60, 17)
        Me.Chk_PERVAL_M_annee_2001.TabIndex = 199
        Me.Chk_PERVAL_M_annee_2001.Text = "2001-"
        Me.Chk_PERVAL_M_annee_2001.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, 707)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(84, 13)
        Me.Label33.TabIndex = 200
        Me.Label33.Text = "Label énergétique"
        '
        'Chk_PERVAL_M_Mutation_location_non
        '
        Me.Chk_PERVAL_M_Mutation_location_non.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_location_non.Location = New System.Drawing.Point(286, 931)
        Me.Chk_PERVAL_M_Mutation_location_non.Name = "Chk_PERVAL_M_Mutation_location_non"
        Me.Chk_PERVAL_M_Mutation_location_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Mutation_location_non.TabIndex = 201
        Me.Chk_PERVAL_M_Mutation_location_non.Text = "Non"
        Me.Chk_PERVAL_M_Mutation_location_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Mutation_ResidenceSecond_non
        '
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non.Location = New System.Drawing.Point(361, 931)
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non.Name = "Chk_PERVAL_M_Mutation_ResidenceSecond_non"
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non.TabIndex = 202
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non.Text = "Non"
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Mutation_ResidencePrinc_non
        '
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non.Location = New System.Drawing.Point(415, 931)
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non.Name = "Chk_PERVAL_M_Mutation_ResidencePrinc_non"
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non.TabIndex = 203
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non.Text = "Non"
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Mutation_PremiereVente_non
        '
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non.Location = New System.Drawing.Point(446, 931)
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non.Name = "Chk_PERVAL_M_Mutation_PremiereVente_non"
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non.TabIndex = 204
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non.Text = "Non"
        Me.Chk_PERVAL_M_Mutation_PremiereVente_non.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(448, 915)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(45, 13)
        Me.Label37.TabIndex = 204
        Me.Label37.Text = "1ère ven"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(410, 901)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(85, 13)
        Me.Label36.TabIndex = 204
        Me.Label36.Text = "résidence princ."
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(355, 901)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(66, 13)
        Me.Label35.TabIndex = 204
        Me.Label35.Text = "2eme RS Sec"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(280, 901)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(59, 13)
        Me.Label34.TabIndex = 204
        Me.Label34.Text = "tutelle loc°"
        '
        'Chk_PERVAL_M_Mutation_location_oui
        '
        Me.Chk_PERVAL_M_Mutation_location_oui.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_location_oui.Location = New System.Drawing.Point(286, 947)
        Me.Chk_PERVAL_M_Mutation_location_oui.Name = "Chk_PERVAL_M_Mutation_location_oui"
        Me.Chk_PERVAL_M_Mutation_location_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Mutation_location_oui.TabIndex = 205
        Me.Chk_PERVAL_M_Mutation_location_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Mutation_location_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Mutation_ResidenceSecond_oui
        '
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui.Location = New System.Drawing.Point(361, 947)
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui.Name = "Chk_PERVAL_M_Mutation_ResidenceSecond_oui"
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui.TabIndex = 208
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Mutation_ResidencePrinc_oui
        '
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui.Location = New System.Drawing.Point(415, 947)
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui.Name = "Chk_PERVAL_M_Mutation_ResidencePrinc_oui"
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui.TabIndex = 209
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Mutation_PremiereVente_oui
        '
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui.Location = New System.Drawing.Point(446, 947)
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui.Name = "Chk_PERVAL_M_Mutation_PremiereVente_oui"
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui.TabIndex = 210
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Mutation_PremiereVente_oui.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Mutation_viager_non
        '
        Me.Chk_PERVAL_M_Mutation_viager_non.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_viager_non.Location = New System.Drawing.Point(598, 931)
        Me.Chk_PERVAL_M_Mutation_viager_non.Name = "Chk_PERVAL_M_Mutation_viager_non"
        Me.Chk_PERVAL_M_Mutation_viager_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Mutation_viager_non.TabIndex = 211
        Me.Chk_PERVAL_M_Mutation_viager_non.Text = "Non"
        Me.Chk_PERVAL_M_Mutation_viager_non.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(543, 915)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(37, 13)
        Me.Label38.TabIndex = 211
        Me.Label38.Text = "Vente"
        '
        'Chk_PERVAL_M_Mutation_viager_oui
        '
        Me.Chk_PERVAL_M_Mutation_viager_oui.AutoSize = True
        Me.Chk_PERVAL_M_Mutation_viager_oui.Location = New System.Drawing.Point(598, 947)
        Me.Chk_PERVAL_M_Mutation_viager_oui.Name = "Chk_PERVAL_M_Mutation_viager_oui"
        Me.Chk_PERVAL_M_Mutation_viager_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Mutation_viager_oui.TabIndex = 214
        Me.Chk_PERVAL_M_Mutation_viager_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Mutation_viager_oui.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_M_Observation
        '
        Me.Txt_PERVAL_M_Observation.Location = New System.Drawing.Point(519, 861)
        Me.Txt_PERVAL_M_Observation.Multiline = True
        Me.Txt_PERVAL_M_Observation.Name = "Txt_PERVAL_M_Observation"
        Me.Txt_PERVAL_M_Observation.Size = New System.Drawing.Size(216, 61)
        Me.Txt_PERVAL_M_Observation.TabIndex = 215
        '
        'Chk_PERVAL_M_Urbanisme_ZRisque
        '
        Me.Chk_PERVAL_M_Urbanisme_ZRisque.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZRisque.Location = New System.Drawing.Point(120, 895)
        Me.Chk_PERVAL_M_Urbanisme_ZRisque.Name = "Chk_PERVAL_M_Urbanisme_ZRisque"
        Me.Chk_PERVAL_M_Urbanisme_ZRisque.Size = New System.Drawing.Size(80, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZRisque.TabIndex = 216
        Me.Chk_PERVAL_M_Urbanisme_ZRisque.Text = "zone risque"
        Me.Chk_PERVAL_M_Urbanisme_ZRisque.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZRichesse
        '
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse.Location = New System.Drawing.Point(120, 911)
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse.Name = "Chk_PERVAL_M_Urbanisme_ZRichesse"
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse.Size = New System.Drawing.Size(86, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse.TabIndex = 217
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse.Text = "zone richesse"
        Me.Chk_PERVAL_M_Urbanisme_ZRichesse.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture
        '
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture.Location = New System.Drawing.Point(247, 911)
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture.Name = "Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture"
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture.Size = New System.Drawing.Size(139, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture.TabIndex = 220
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture.Text = "zone naturelle à urbaniser"
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZNaturelle
        '
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle.Location = New System.Drawing.Point(247, 895)
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle.Name = "Chk_PERVAL_M_Urbanisme_ZNaturelle"
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle.Size = New System.Drawing.Size(84, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle.TabIndex = 219
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle.Text = "zone nat(N)"
        Me.Chk_PERVAL_M_Urbanisme_ZNaturelle.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZProtegee
        '
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee.Location = New System.Drawing.Point(120, 927)
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee.Name = "Chk_PERVAL_M_Urbanisme_ZProtegee"
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee.Size = New System.Drawing.Size(143, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee.TabIndex = 218
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee.Text = "ZPPPAUP...(protection)"
        Me.Chk_PERVAL_M_Urbanisme_ZProtegee.UseVisualStyleBackColor = True
        '
        'Txt_PERVAL_M_Urbanisme_Autre
        '
        Me.Txt_PERVAL_M_Urbanisme_Autre.Location = New System.Drawing.Point(119, 997)
        Me.Txt_PERVAL_M_Urbanisme_Autre.Name = "Txt_PERVAL_M_Urbanisme_Autre"
        Me.Txt_PERVAL_M_Urbanisme_Autre.Size = New System.Drawing.Size(158, 20)
        Me.Txt_PERVAL_M_Urbanisme_Autre.TabIndex = 221
        '
        'Chk_PERVAL_M_Urbanisme_Autre
        '
        Me.Chk_PERVAL_M_Urbanisme_Autre.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_Autre.Location = New System.Drawing.Point(120, 984)
        Me.Chk_PERVAL_M_Urbanisme_Autre.Name = "Chk_PERVAL_M_Urbanisme_Autre"
        Me.Chk_PERVAL_M_Urbanisme_Autre.Size = New System.Drawing.Size(172, 17)
        Me.Chk_PERVAL_M_Urbanisme_Autre.TabIndex = 222
        Me.Chk_PERVAL_M_Urbanisme_Autre.Text = "Urbanisme (hors nomenclature)"
        Me.Chk_PERVAL_M_Urbanisme_Autre.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZAgricole
        '
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole.Location = New System.Drawing.Point(120, 943)
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole.Name = "Chk_PERVAL_M_Urbanisme_ZAgricole"
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole.Size = New System.Drawing.Size(88, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole.TabIndex = 218
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole.Text = "Zone agricole"
        Me.Chk_PERVAL_M_Urbanisme_ZAgricole.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZonageUrbain
        '
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain.Location = New System.Drawing.Point(120, 959)
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain.Name = "Chk_PERVAL_M_Urbanisme_ZonageUrbain"
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain.Size = New System.Drawing.Size(106, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain.TabIndex = 218
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain.Text = "Zonage urbain.."
        Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture
        '
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture.Location = New System.Drawing.Point(120, 975)
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture.Name = "Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture"
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture.Size = New System.Drawing.Size(131, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture.TabIndex = 218
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture.Text = "Zone urbanisation future"
        Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_CarteCommunale
        '
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale.Location = New System.Drawing.Point(247, 927)
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale.Name = "Chk_PERVAL_M_Urbanisme_CarteCommunale"
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale.Size = New System.Drawing.Size(161, 17)
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale.TabIndex = 223
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale.Text = "carte communale de la commune"
        Me.Chk_PERVAL_M_Urbanisme_CarteCommunale.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ZUrbaine
        '
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine.Location = New System.Drawing.Point(247, 943)
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine.Name = "Chk_PERVAL_M_Urbanisme_ZUrbaine"
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine.Size = New System.Drawing.Size(80, 17)
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine.TabIndex = 224
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine.Text = "zone urbaine"
        Me.Chk_PERVAL_M_Urbanisme_ZUrbaine.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Urbanisme_ExtensionHameaux
        '
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux.AutoSize = True
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux.Location = New System.Drawing.Point(247, 959)
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux.Name = "Chk_PERVAL_M_Urbanisme_ExtensionHameaux"
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux.Size = New System.Drawing.Size(112, 17)
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux.TabIndex = 225
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux.Text = "extension hameaux"
        Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Dependance_non
        '
        Me.Chk_PERVAL_M_Dependance_non.AutoSize = True
        Me.Chk_PERVAL_M_Dependance_non.Location = New System.Drawing.Point(123, 357)
        Me.Chk_PERVAL_M_Dependance_non.Name = "Chk_PERVAL_M_Dependance_non"
        Me.Chk_PERVAL_M_Dependance_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Dependance_non.TabIndex = 226
        Me.Chk_PERVAL_M_Dependance_non.Text = "Non"
        Me.Chk_PERVAL_M_Dependance_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_MetragePro_non
        '
        Me.Chk_PERVAL_M_MetragePro_non.AutoSize = True
        Me.Chk_PERVAL_M_MetragePro_non.Location = New System.Drawing.Point(115, 395)
        Me.Chk_PERVAL_M_MetragePro_non.Name = "Chk_PERVAL_M_MetragePro_non"
        Me.Chk_PERVAL_M_MetragePro_non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_MetragePro_non.TabIndex = 227
        Me.Chk_PERVAL_M_MetragePro_non.Text = "Non"
        Me.Chk_PERVAL_M_MetragePro_non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_CoproH_Non
        '
        Me.Chk_PERVAL_M_CoproH_Non.AutoSize = True
        Me.Chk_PERVAL_M_CoproH_Non.Location = New System.Drawing.Point(115, 222)
        Me.Chk_PERVAL_M_CoproH_Non.Name = "Chk_PERVAL_M_CoproH_Non"
        Me.Chk_PERVAL_M_CoproH_Non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_CoproH_Non.TabIndex = 228
        Me.Chk_PERVAL_M_CoproH_Non.Text = "Non"
        Me.Chk_PERVAL_M_CoproH_Non.UseVisualStyleBackColor = True
        '
        'Btn_PERVAL_M_Imprimer
        '
        Me.Btn_PERVAL_M_Imprimer.Location = New System.Drawing.Point(472, 677)
        Me.Btn_PERVAL_M_Imprimer.Name = "Btn_PERVAL_M_Imprimer"
        Me.Btn_PERVAL_M_Imprimer.Size = New System.Drawing.Size(100, 50)
        Me.Btn_PERVAL_M_Imprimer.TabIndex = 229
        Me.Btn_PERVAL_M_Imprimer.Text = "Imprimmer"
        Me.Btn_PERVAL_M_Imprimer.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(7, 820)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(61, 13)
        Me.Label39.TabIndex = 230
        Me.Label39.Text = "présence ?"
        '
        'Chk_PERVAL_M_Label_Non
        '
        Me.Chk_PERVAL_M_Label_Non.AutoSize = True
        Me.Chk_PERVAL_M_Label_Non.Location = New System.Drawing.Point(83, 704)
        Me.Chk_PERVAL_M_Label_Non.Name = "Chk_PERVAL_M_Label_Non"
        Me.Chk_PERVAL_M_Label_Non.Size = New System.Drawing.Size(45, 17)
        Me.Chk_PERVAL_M_Label_Non.TabIndex = 231
        Me.Chk_PERVAL_M_Label_Non.Text = "Non"
        Me.Chk_PERVAL_M_Label_Non.UseVisualStyleBackColor = True
        '
        'Chk_PERVAL_M_Label_oui
        '
        Me.Chk_PERVAL_M_Label_oui.AutoSize = True
        Me.Chk_PERVAL_M_Label_oui.Location = New System.Drawing.Point(83, 680)
        Me.Chk_PERVAL_M_Label_oui.Name = "Chk_PERVAL_M_Label_oui"
        Me.Chk_PERVAL_M_Label_oui.Size = New System.Drawing.Size(42, 17)
        Me.Chk_PERVAL_M_Label_oui.TabIndex = 232
        Me.Chk_PERVAL_M_Label_oui.Text = "Oui"
        Me.Chk_PERVAL_M_Label_oui.UseVisualStyleBackColor = True
        '
        'FramePERVALMaison
        '
        Me.ClientSize = New System.Drawing.Size(984, 1062)
        Me.Controls.Add(Me.Chk_PERVAL_M_Label_oui)
        Me.Controls.Add(Me.Chk_PERVAL_M_Label_Non)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Btn_PERVAL_M_Imprimer)
        Me.Controls.Add(Me.Chk_PERVAL_M_CoproH_Non)
        Me.Controls.Add(Me.Chk_PERVAL_M_MetragePro_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Dependance_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ExtensionHameaux)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZUrbaine)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_CarteCommunale)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZonageUrbain)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZAgricole)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_Autre)
        Me.Controls.Add(Me.Txt_PERVAL_M_Urbanisme_Autre)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZProtegee)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZNaturelle)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZRichesse)
        Me.Controls.Add(Me.Chk_PERVAL_M_Urbanisme_ZRisque)
        Me.Controls.Add(Me.Txt_PERVAL_M_Observation)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_viager_oui)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_viager_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_PremiereVente_oui)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_ResidencePrinc_oui)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_ResidenceSecond_oui)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_location_oui)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_PremiereVente_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_ResidencePrinc_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_ResidenceSecond_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Mutation_location_non)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_2001)
        Me.Controls.Add(Me.Chk_PERVAL_M_label_EffinergieReno)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_1992)
        Me.Controls.Add(Me.Chk_PERVAL_M_label_BBCreno)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_1970)
        Me.Controls.Add(Me.Chk_PERVAL_M_label_autre)
        Me.Controls.Add(Me.Chk_PERVAL_M_label_HPE)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_1948)
        Me.Controls.Add(Me.Chk_PERVAL_M_label_BBCneuf)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_1981)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_2011)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_1850)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_1914)
        Me.Controls.Add(Me.Chk_PERVAL_M_annee_avant_1850)
        Me.Controls.Add(Me.Chk_PERVAL_M_achevement_oui)
        Me.Controls.Add(Me.Txt_PERVAL_M_label_autre)
        Me.Controls.Add(Me.Chk_PERVAL_M_achevement_non)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Txt_PERVAL_M_annee_construction)
        Me.Controls.Add(Me.Chk_PERVAL_M_VenteEtatFuture_oui)
        Me.Controls.Add(Me.Chk_PERVAL_M_VenteEtatFuture_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Vitrage_autre)
        Me.Controls.Add(Me.Chk_PERVAL_M_Vitrage_triple)
        Me.Controls.Add(Me.Chk_PERVAL_M_Vitrage_survitrage)
        Me.Controls.Add(Me.Chk_PERVAL_M_Vitrage_double)
        Me.Controls.Add(Me.Chk_PERVAL_M_Vitrage_simple)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Btn_PERVAL_M_Valider)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_autre)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_metal)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_brique)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_pierretaille)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_terre)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_pierre)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_bois)
        Me.Controls.Add(Me.Chk_PERVAL_M_Materiaux_beton)
        Me.Controls.Add(Me.Chk_PERVAL_M_Construction_bon)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Chk_PERVAL_M_Construction_moyen)
        Me.Controls.Add(Me.Chk_PERVAL_M_Construction_vetuste)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieP_reseau)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieP_bois)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieR_Eolien)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieP_autre)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieR_Biomasse)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieP_charbon)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieR_Autre)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieP_gaz)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieR_Hydro)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieP_fioul)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieR_ChauffeEau)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieR_panneau)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieP_elec)
        Me.Controls.Add(Me.Chk_PERVAL_M_EnergieR_PAC)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Chk_PERVAL_M_Occupation_oui)
        Me.Controls.Add(Me.Chk_PERVAL_M_Occupation_non)
        Me.Controls.Add(Me.Chk_PERVAL_M_Usage_mixte)
        Me.Controls.Add(Me.Chk_PERVAL_M_Usage_pro)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Chk_PERVAL_M_Usage_hab)
        Me.Controls.Add(Me.Txt_PERVAL_M_EnergieP_autre)
        Me.Controls.Add(Me.Txt_PERVAL_M_EnergieR_Autre)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Chk_PERVAL_M_Perfo_DPE)
        Me.Controls.Add(Me.Chk_PERVAL_M_Perfo_GES)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Txt_PERVAL_M_Orientation)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_anneau)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_piscine)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Txt_PERVAL_M_SurfaceTerrain)
        Me.Controls.Add(Me.Chk_PERVAL_M_MetragePro_oui)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_tennis)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_jardin)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_etang)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_balcon)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_comble)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_terrasse)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_grnier)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_cave)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_cellier)
        Me.Controls.Add(Me.Chk_PERVAL_M_composition_soussol)
        Me.Controls.Add(Me.Chk_PERVAL_M_Dependance_oui)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Txt_PERVAL_M_Nbre_Batiment)
        Me.Controls.Add(Me.Txt_PERVAL_M_Nbre_SDB)
        Me.Controls.Add(Me.Txt_PERVAL_M_Nbre_Niveau)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Txt_PERVAL_M_Nbre_Parking)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Txt_PERVAL_M_Nbre_WC)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Txt_PERVAL_M_Nbre_piece)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Txt_PERVAL_M_Surf_carrez)
        Me.Controls.Add(Me.Txt_PERVAL_M_Surf_Hab)
        Me.Controls.Add(Me.Label101)
        Me.Controls.Add(Me.Chk_PERVAL_M_CoproH_oui)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_divers)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_chateau)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_hotel)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_maisonmaitre)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_maisonville)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_maisonrurale)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_ferme)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_chalet)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_villa)
        Me.Controls.Add(Me.Chk_PERVAL_M_type_pavillon)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_PERVAL_M_Recuperer)
        Me.Controls.Add(Me.Label69)
        Me.Controls.Add(Me.Txt_Perval_M_Adresse_Ville)
        Me.Controls.Add(Me.Txt_Perval_M_Adresse_CP)
        Me.Controls.Add(Me.Txt_Perval_M_Adresse_complementAdresse)
        Me.Controls.Add(Me.Txt_Perval_M_Adresse_adresse)
        Me.Controls.Add(Me.Txt_Perval_M_Adresse_complement)
        Me.Controls.Add(Me.Txt_Perval_M_Adresse_numero)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Name = "FramePERVALMaison"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Modèle PERVAL Maison, Appartement"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_M_Adresse_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_M_Adresse_CP As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_M_Adresse_complementAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_M_Adresse_adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_M_Adresse_complement As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_M_Adresse_numero As System.Windows.Forms.TextBox
    Friend WithEvents Btn_PERVAL_M_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_type_pavillon As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_villa As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_chalet As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_ferme As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_maisonrurale As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_maisonville As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_maisonmaitre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_hotel As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_chateau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_type_divers As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_CoproH_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_M_Surf_Hab As System.Windows.Forms.TextBox
    Friend WithEvents Txt_PERVAL_M_Surf_carrez As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_M_Nbre_piece As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_M_Nbre_WC As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_M_Nbre_Parking As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_M_Nbre_Niveau As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_M_Nbre_SDB As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_M_Nbre_Batiment As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Dependance_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_soussol As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_cellier As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_cave As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_grnier As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_terrasse As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_comble As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_balcon As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_etang As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_jardin As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_tennis As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_M_MetragePro_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_M_SurfaceTerrain As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_M_composition_piscine As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_composition_anneau As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_M_Orientation As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Perfo_GES As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_M_Perfo_DPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_M_EnergieR_Autre As System.Windows.Forms.TextBox
    Friend WithEvents Txt_PERVAL_M_EnergieP_autre As System.Windows.Forms.TextBox
    Friend WithEvents Chk_PERVAL_M_Usage_hab As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Usage_pro As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Usage_mixte As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Occupation_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Occupation_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_EnergieR_PAC As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieP_elec As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieR_panneau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieR_ChauffeEau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieP_fioul As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieR_Hydro As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieP_gaz As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieR_Autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieP_charbon As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieR_Biomasse As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieP_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieR_Eolien As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieP_bois As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_EnergieP_reseau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Construction_vetuste As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Construction_moyen As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Construction_bon As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_beton As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_bois As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_pierre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_terre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_pierretaille As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_brique As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_metal As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Materiaux_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_PERVAL_M_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Vitrage_simple As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Vitrage_double As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Vitrage_survitrage As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Vitrage_triple As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Vitrage_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_VenteEtatFuture_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_VenteEtatFuture_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_M_annee_construction As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_achevement_non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_M_label_autre As System.Windows.Forms.TextBox
    Friend WithEvents Chk_PERVAL_M_achevement_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_avant_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_1914 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_2011 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_1981 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_label_BBCneuf As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_1948 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_label_HPE As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_label_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_1970 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_label_BBCreno As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_1992 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_label_EffinergieReno As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_annee_2001 As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Mutation_location_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Mutation_ResidenceSecond_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Mutation_ResidencePrinc_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Mutation_PremiereVente_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Mutation_location_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Mutation_ResidenceSecond_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Mutation_ResidencePrinc_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Mutation_PremiereVente_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Mutation_viager_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Mutation_viager_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_M_Observation As System.Windows.Forms.TextBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZRisque As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZRichesse As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZNaturelleUrbanFuture As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZNaturelle As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZProtegee As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_M_Urbanisme_Autre As System.Windows.Forms.TextBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_Autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZAgricole As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZonageUrbain As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZUrbanisationFuture As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_CarteCommunale As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ZUrbaine As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Urbanisme_ExtensionHameaux As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Dependance_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_MetragePro_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_CoproH_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_PERVAL_M_Imprimer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_M_Label_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_M_Label_oui As System.Windows.Forms.CheckBox
End Class
