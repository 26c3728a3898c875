Imports VIBlend.WinForms.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALAppartment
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
        ' Each control that the form declares, created, named and placed (a group box holds the controls declared
        ' after it, in a grid); a check box's caption is its name's.
        Me.GroupBox6 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox6", .Location = New System.Drawing.Point(8, 602), .Size = New System.Drawing.Size(1241, 96)}
        Me.Chk_PERVAL_A_Mutation_viager_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_viager_non", .Text = "Mutation viager non", .Location = New System.Drawing.Point(418, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_location_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_location_non", .Text = "Mutation location non", .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_ResidenceSecond_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_ResidenceSecond_non", .Text = "Mutation ResidenceSecond non", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_ResidencePrinc_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_ResidencePrinc_non", .Text = "Mutation ResidencePrinc non", .Location = New System.Drawing.Point(828, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Label38 = New System.Windows.Forms.Label() With {.Name = "Label38", .Location = New System.Drawing.Point(418, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_PremiereVente_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_PremiereVente_non", .Text = "Mutation PremiereVente non", .Location = New System.Drawing.Point(418, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Label37 = New System.Windows.Forms.Label() With {.Name = "Label37", .Location = New System.Drawing.Point(213, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label36 = New System.Windows.Forms.Label() With {.Name = "Label36", .Location = New System.Drawing.Point(8, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label35 = New System.Windows.Forms.Label() With {.Name = "Label35", .Location = New System.Drawing.Point(1033, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_viager_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_viager_oui", .Text = "Mutation viager oui", .Location = New System.Drawing.Point(623, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label34 = New System.Windows.Forms.Label() With {.Name = "Label34", .Location = New System.Drawing.Point(828, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_location_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_location_oui", .Text = "Mutation location oui", .Location = New System.Drawing.Point(213, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_ResidenceSecond_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_ResidenceSecond_oui", .Text = "Mutation ResidenceSecond oui", .Location = New System.Drawing.Point(213, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_ResidencePrinc_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_ResidencePrinc_oui", .Text = "Mutation ResidencePrinc oui", .Location = New System.Drawing.Point(1033, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Mutation_PremiereVente_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Mutation_PremiereVente_oui", .Text = "Mutation PremiereVente oui", .Location = New System.Drawing.Point(623, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.GroupBox5 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox5", .Location = New System.Drawing.Point(8, 230), .Size = New System.Drawing.Size(1241, 192)}
        Me.Chk_PERVAL_A_Construction_vetuste = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Construction_vetuste", .Text = "Construction vetuste", .Location = New System.Drawing.Point(213, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Construction_moyen = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Construction_moyen", .Text = "Construction moyen", .Location = New System.Drawing.Point(8, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label30 = New System.Windows.Forms.Label() With {.Name = "Label30", .Location = New System.Drawing.Point(623, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label29 = New System.Windows.Forms.Label() With {.Name = "Label29", .Location = New System.Drawing.Point(418, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_achevement_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_achevement_non", .Text = "achevement non", .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_label_autre = New System.Windows.Forms.TextBox() With {.Name = "Txt_PERVAL_A_label_autre", .Location = New System.Drawing.Point(418, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_VenteEtatFuture_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_VenteEtatFuture_non", .Text = "VenteEtatFuture non", .Location = New System.Drawing.Point(8, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Label28 = New System.Windows.Forms.Label() With {.Name = "Label28", .Location = New System.Drawing.Point(213, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Construction_bon = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Construction_bon", .Text = "Construction bon", .Location = New System.Drawing.Point(1033, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Vitrage_simple = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Vitrage_simple", .Text = "Vitrage simple", .Location = New System.Drawing.Point(828, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_achevement_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_achevement_oui", .Text = "achevement oui", .Location = New System.Drawing.Point(213, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Vitrage_double = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Vitrage_double", .Text = "Vitrage double", .Location = New System.Drawing.Point(623, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_VenteEtatFuture_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_VenteEtatFuture_oui", .Text = "VenteEtatFuture oui", .Location = New System.Drawing.Point(213, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_avant_1850 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_avant_1850", .Text = "annee avant 1850", .Location = New System.Drawing.Point(828, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_beton = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_beton", .Text = "Materiaux beton", .Location = New System.Drawing.Point(1033, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Vitrage_survitrage = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Vitrage_survitrage", .Text = "Vitrage survitrage", .Location = New System.Drawing.Point(1033, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_1914 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_1914", .Text = "annee 1914", .Location = New System.Drawing.Point(623, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_annee_construction = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_annee_construction", .Location = New System.Drawing.Point(213, 162), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_A_annee_1850 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_1850", .Text = "annee 1850", .Location = New System.Drawing.Point(418, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_bois = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_bois", .Text = "Materiaux bois", .Location = New System.Drawing.Point(8, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_pierre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_pierre", .Text = "Materiaux pierre", .Location = New System.Drawing.Point(623, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_2011 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_2011", .Text = "annee 2011", .Location = New System.Drawing.Point(623, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_1981 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_1981", .Text = "annee 1981", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Vitrage_triple = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Vitrage_triple", .Text = "Vitrage triple", .Location = New System.Drawing.Point(8, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_label_BBCneuf = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_label_BBCneuf", .Text = "label BBCneuf", .Location = New System.Drawing.Point(623, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_terre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_terre", .Text = "Materiaux terre", .Location = New System.Drawing.Point(1033, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_1948 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_1948", .Text = "annee 1948", .Location = New System.Drawing.Point(828, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Vitrage_autre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Vitrage_autre", .Text = "Vitrage autre", .Location = New System.Drawing.Point(418, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_label_autre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_label_autre", .Text = "label autre", .Location = New System.Drawing.Point(418, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_1970 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_1970", .Text = "annee 1970", .Location = New System.Drawing.Point(1033, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_pierretaille = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_pierretaille", .Text = "Materiaux pierretaille", .Location = New System.Drawing.Point(828, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_1992 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_1992", .Text = "annee 1992", .Location = New System.Drawing.Point(213, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_brique = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_brique", .Text = "Materiaux brique", .Location = New System.Drawing.Point(213, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_annee_2001 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_annee_2001", .Text = "annee 2001", .Location = New System.Drawing.Point(418, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_metal = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_metal", .Text = "Materiaux metal", .Location = New System.Drawing.Point(418, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label33 = New System.Windows.Forms.Label() With {.Name = "Label33", .Location = New System.Drawing.Point(8, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Materiaux_autre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Materiaux_autre", .Text = "Materiaux autre", .Location = New System.Drawing.Point(828, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label31 = New System.Windows.Forms.Label() With {.Name = "Label31", .Location = New System.Drawing.Point(828, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label32 = New System.Windows.Forms.Label() With {.Name = "Label32", .Location = New System.Drawing.Point(1033, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.GroupBox3 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox3", .Location = New System.Drawing.Point(8, 428), .Size = New System.Drawing.Size(1241, 168)}
        Me.Chk_PERVAL_A_Perfo_GES = New System.Windows.Forms.ComboBox() With {.Name = "Chk_PERVAL_A_Perfo_GES", .Location = New System.Drawing.Point(828, 114), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_A_Perfo_DPE = New System.Windows.Forms.ComboBox() With {.Name = "Chk_PERVAL_A_Perfo_DPE", .Location = New System.Drawing.Point(623, 114), .Size = New System.Drawing.Size(200, 21)}
        Me.Label26 = New System.Windows.Forms.Label() With {.Name = "Label26", .Location = New System.Drawing.Point(8, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Label27 = New System.Windows.Forms.Label() With {.Name = "Label27", .Location = New System.Drawing.Point(213, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_EnergieR_Autre = New System.Windows.Forms.TextBox() With {.Name = "Txt_PERVAL_A_EnergieR_Autre", .Location = New System.Drawing.Point(8, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_EnergieP_autre = New System.Windows.Forms.TextBox() With {.Name = "Txt_PERVAL_A_EnergieP_autre", .Location = New System.Drawing.Point(1033, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Usage_hab = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Usage_hab", .Text = "Usage hab", .Location = New System.Drawing.Point(828, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label25 = New System.Windows.Forms.Label() With {.Name = "Label25", .Location = New System.Drawing.Point(1033, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label24 = New System.Windows.Forms.Label() With {.Name = "Label24", .Location = New System.Drawing.Point(828, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label23 = New System.Windows.Forms.Label() With {.Name = "Label23", .Location = New System.Drawing.Point(623, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label21 = New System.Windows.Forms.Label() With {.Name = "Label21", .Location = New System.Drawing.Point(213, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label7 = New System.Windows.Forms.Label() With {.Name = "Label7", .Location = New System.Drawing.Point(418, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Usage_pro = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Usage_pro", .Text = "Usage pro", .Location = New System.Drawing.Point(8, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Usage_mixte = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Usage_mixte", .Text = "Usage mixte", .Location = New System.Drawing.Point(1033, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Occupation_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Occupation_non", .Text = "Occupation non", .Location = New System.Drawing.Point(418, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Occupation_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Occupation_oui", .Text = "Occupation oui", .Location = New System.Drawing.Point(623, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label22 = New System.Windows.Forms.Label() With {.Name = "Label22", .Location = New System.Drawing.Point(418, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieR_PAC = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieR_PAC", .Text = "EnergieR PAC", .Location = New System.Drawing.Point(8, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieP_elec = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieP_elec", .Text = "EnergieP elec", .Location = New System.Drawing.Point(623, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieR_panneau = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieR_panneau", .Text = "EnergieR panneau", .Location = New System.Drawing.Point(213, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieR_ChauffeEau = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieR_ChauffeEau", .Text = "EnergieR ChauffeEau", .Location = New System.Drawing.Point(623, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieP_fioul = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieP_fioul", .Text = "EnergieP fioul", .Location = New System.Drawing.Point(828, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieR_Hydro = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieR_Hydro", .Text = "EnergieR Hydro", .Location = New System.Drawing.Point(1033, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieP_gaz = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieP_gaz", .Text = "EnergieP gaz", .Location = New System.Drawing.Point(1033, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieR_Autre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieR_Autre", .Text = "EnergieR Autre", .Location = New System.Drawing.Point(213, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieP_charbon = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieP_charbon", .Text = "EnergieP charbon", .Location = New System.Drawing.Point(418, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieR_Biomasse = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieR_Biomasse", .Text = "EnergieR Biomasse", .Location = New System.Drawing.Point(418, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieP_autre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieP_autre", .Text = "EnergieP autre", .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieR_Eolien = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieR_Eolien", .Text = "EnergieR Eolien", .Location = New System.Drawing.Point(828, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieP_bois = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieP_bois", .Text = "EnergieP bois", .Location = New System.Drawing.Point(213, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_EnergieP_reseau = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_EnergieP_reseau", .Text = "EnergieP reseau", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox2", .Location = New System.Drawing.Point(8, 704), .Size = New System.Drawing.Size(1241, 84)}
        Me.Txt_PERVAL_A_Observation = New System.Windows.Forms.TextBox() With {.Name = "Txt_PERVAL_A_Observation", .Multiline = True, .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(1225, 56)}
        Me.GroupBox1 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox1", .Location = New System.Drawing.Point(8, 8), .Size = New System.Drawing.Size(1241, 216)}
        Me.Chk_PERVAL_A_Type_Appartement = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_Appartement", .Text = "Type Appartement", .Location = New System.Drawing.Point(418, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Type_Loft = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_Loft", .Text = "Type Loft", .Location = New System.Drawing.Point(213, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_Nbre_ChambreService = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Nbre_ChambreService", .Location = New System.Drawing.Point(1033, 162), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_A_composition_piscine = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_piscine", .Text = "composition piscine", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Type_Studio = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_Studio", .Text = "Type Studio", .Location = New System.Drawing.Point(828, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_composition_loggia = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_loggia", .Text = "composition loggia", .Location = New System.Drawing.Point(1033, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_composition_jardin = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_jardin", .Text = "composition jardin", .Location = New System.Drawing.Point(828, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_Nbre_SDB = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Nbre_SDB", .Location = New System.Drawing.Point(418, 186), .Size = New System.Drawing.Size(200, 21)}
        Me.Txt_PERVAL_A_Orientation = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Orientation", .Location = New System.Drawing.Point(828, 186), .Size = New System.Drawing.Size(200, 21)}
        Me.Txt_PERVAL_A_Nbre_Parking = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Nbre_Parking", .Location = New System.Drawing.Point(8, 186), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_A_composition_balcon = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_balcon", .Text = "composition balcon", .Location = New System.Drawing.Point(213, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_Nbre_Cave = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Nbre_Cave", .Location = New System.Drawing.Point(828, 162), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_A_Type_ChambreService = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_ChambreService", .Text = "Type ChambreService", .Location = New System.Drawing.Point(828, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_composition_terrasse = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_terrasse", .Text = "composition terrasse", .Location = New System.Drawing.Point(213, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label17 = New System.Windows.Forms.Label() With {.Name = "Label17", .Location = New System.Drawing.Point(418, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_composition_grnier = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_grnier", .Text = "composition grnier", .Location = New System.Drawing.Point(623, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Type_Studette = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_Studette", .Text = "Type Studette", .Location = New System.Drawing.Point(623, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_Nbre_WC = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Nbre_WC", .Location = New System.Drawing.Point(623, 186), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_A_composition_cellier = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_cellier", .Text = "composition cellier", .Location = New System.Drawing.Point(418, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Label16 = New System.Windows.Forms.Label() With {.Name = "Label16", .Location = New System.Drawing.Point(213, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_composition_Ascenseur = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_composition_Ascenseur", .Text = "composition Ascenseur", .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Type_LogeGardien = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_LogeGardien", .Text = "Type LogeGardien", .Location = New System.Drawing.Point(418, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label15 = New System.Windows.Forms.Label() With {.Name = "Label15", .Location = New System.Drawing.Point(8, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Type_Duplex = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_Duplex", .Text = "Type Duplex", .Location = New System.Drawing.Point(1033, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_Nbre_piece = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Nbre_piece", .Location = New System.Drawing.Point(213, 186), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_A_Type_GrenierAmenage = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_GrenierAmenage", .Text = "Type GrenierAmenage", .Location = New System.Drawing.Point(8, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label11 = New System.Windows.Forms.Label() With {.Name = "Label11", .Location = New System.Drawing.Point(418, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_A_Surf_carrez = New System.Windows.Forms.TextBox() With {.Name = "Txt_PERVAL_A_Surf_carrez", .Location = New System.Drawing.Point(1033, 186), .Size = New System.Drawing.Size(200, 20)}
        Me.Label14 = New System.Windows.Forms.Label() With {.Name = "Label14", .Location = New System.Drawing.Point(1033, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Type_Triplex = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_Triplex", .Text = "Type Triplex", .Location = New System.Drawing.Point(1033, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Type_AtelierArtiste = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Type_AtelierArtiste", .Text = "Type AtelierArtiste", .Location = New System.Drawing.Point(623, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label13 = New System.Windows.Forms.Label() With {.Name = "Label13", .Location = New System.Drawing.Point(828, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label1 = New System.Windows.Forms.Label() With {.Name = "Label1", .Location = New System.Drawing.Point(8, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label12 = New System.Windows.Forms.Label() With {.Name = "Label12", .Location = New System.Drawing.Point(623, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label20 = New System.Windows.Forms.Label() With {.Name = "Label20", .Location = New System.Drawing.Point(828, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Label10 = New System.Windows.Forms.Label() With {.Name = "Label10", .Location = New System.Drawing.Point(213, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label4 = New System.Windows.Forms.Label() With {.Name = "Label4", .Location = New System.Drawing.Point(8, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label6 = New System.Windows.Forms.Label() With {.Name = "Label6", .Location = New System.Drawing.Point(418, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label5 = New System.Windows.Forms.Label() With {.Name = "Label5", .Location = New System.Drawing.Point(213, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label3 = New System.Windows.Forms.Label() With {.Name = "Label3", .Location = New System.Drawing.Point(1033, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Label2 = New System.Windows.Forms.Label() With {.Name = "Label2", .Location = New System.Drawing.Point(623, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Label69 = New System.Windows.Forms.Label() With {.Name = "Label69", .Location = New System.Drawing.Point(623, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_A_Adresse_Ville = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_A_Adresse_Ville", .Location = New System.Drawing.Point(623, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_A_Adresse_CP = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_A_Adresse_CP", .Location = New System.Drawing.Point(213, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_A_Adresse_complementAdresse = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_A_Adresse_complementAdresse", .Location = New System.Drawing.Point(8, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_A_Adresse_adresse = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_A_Adresse_adresse", .Location = New System.Drawing.Point(828, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_A_Adresse_complement = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_A_Adresse_complement", .Location = New System.Drawing.Point(1033, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_A_Adresse_numero = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_A_Adresse_numero", .Location = New System.Drawing.Point(418, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Btn_PERVAL_A_Valider = New vButton() With {.Name = "Btn_PERVAL_A_Valider", .Text = "Valider", .Location = New System.Drawing.Point(426, 794), .Size = New System.Drawing.Size(200, 24)}
        Me.Btn_PERVAL_A_Recuperer = New vButton() With {.Name = "Btn_PERVAL_A_Recuperer", .Text = "Récupérer", .Location = New System.Drawing.Point(221, 794), .Size = New System.Drawing.Size(200, 24)}
        Me.Txt_PERVAL_A_Surf_Etage = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_A_Surf_Etage", .Location = New System.Drawing.Point(836, 822), .Size = New System.Drawing.Size(200, 21)}
        Me.Label8 = New System.Windows.Forms.Label() With {.Name = "Label8", .Location = New System.Drawing.Point(426, 822), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_ChauffageCo_Non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_ChauffageCo_Non", .Text = "ChauffageCo Non", .Location = New System.Drawing.Point(631, 794), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_ChauffageCo_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_ChauffageCo_oui", .Text = "ChauffageCo oui", .Location = New System.Drawing.Point(836, 794), .Size = New System.Drawing.Size(200, 20)}
        Me.Label9 = New System.Windows.Forms.Label() With {.Name = "Label9", .Location = New System.Drawing.Point(631, 822), .Size = New System.Drawing.Size(200, 20)}
        Me.Btn_PERVAL_A_Imprimer = New vButton() With {.Name = "Btn_PERVAL_A_Imprimer", .Text = "Imprimer", .Location = New System.Drawing.Point(16, 794), .Size = New System.Drawing.Size(200, 24)}
        Me.Label39 = New System.Windows.Forms.Label() With {.Name = "Label39", .Location = New System.Drawing.Point(221, 822), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Label_Non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Label_Non", .Text = "Label Non", .Location = New System.Drawing.Point(1041, 794), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_A_Label_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_A_Label_oui", .Text = "Label oui", .Location = New System.Drawing.Point(16, 822), .Size = New System.Drawing.Size(200, 20)}
        Me.SuspendLayout()
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Type_Appartement, Me.Chk_PERVAL_A_Type_Loft, Me.Txt_PERVAL_A_Nbre_ChambreService, Me.Chk_PERVAL_A_composition_piscine, Me.Chk_PERVAL_A_Type_Studio, Me.Chk_PERVAL_A_composition_loggia})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_composition_jardin, Me.Txt_PERVAL_A_Nbre_SDB, Me.Txt_PERVAL_A_Orientation, Me.Txt_PERVAL_A_Nbre_Parking, Me.Chk_PERVAL_A_composition_balcon, Me.Txt_PERVAL_A_Nbre_Cave})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Type_ChambreService, Me.Chk_PERVAL_A_composition_terrasse, Me.Label17, Me.Chk_PERVAL_A_composition_grnier, Me.Chk_PERVAL_A_Type_Studette, Me.Txt_PERVAL_A_Nbre_WC})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_composition_cellier, Me.Label16, Me.Chk_PERVAL_A_composition_Ascenseur, Me.Chk_PERVAL_A_Type_LogeGardien, Me.Label15, Me.Chk_PERVAL_A_Type_Duplex})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_PERVAL_A_Nbre_piece, Me.Chk_PERVAL_A_Type_GrenierAmenage, Me.Label11, Me.Txt_PERVAL_A_Surf_carrez, Me.Label14, Me.Chk_PERVAL_A_Type_Triplex})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Type_AtelierArtiste, Me.Label13, Me.Label1, Me.Label12, Me.Label20, Me.Label10})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label4, Me.Label6, Me.Label5, Me.Label3, Me.Label2, Me.Label69})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_Perval_A_Adresse_Ville, Me.Txt_Perval_A_Adresse_CP, Me.Txt_Perval_A_Adresse_complementAdresse, Me.Txt_Perval_A_Adresse_adresse, Me.Txt_Perval_A_Adresse_complement, Me.Txt_Perval_A_Adresse_numero})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Construction_vetuste, Me.Chk_PERVAL_A_Construction_moyen, Me.Label30, Me.Label29, Me.Chk_PERVAL_A_achevement_non, Me.Txt_PERVAL_A_label_autre})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_VenteEtatFuture_non, Me.Label28, Me.Chk_PERVAL_A_Construction_bon, Me.Chk_PERVAL_A_Vitrage_simple, Me.Chk_PERVAL_A_achevement_oui, Me.Chk_PERVAL_A_Vitrage_double})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_VenteEtatFuture_oui, Me.Chk_PERVAL_A_annee_avant_1850, Me.Chk_PERVAL_A_Materiaux_beton, Me.Chk_PERVAL_A_Vitrage_survitrage, Me.Chk_PERVAL_A_annee_1914, Me.Txt_PERVAL_A_annee_construction})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_annee_1850, Me.Chk_PERVAL_A_Materiaux_bois, Me.Chk_PERVAL_A_Materiaux_pierre, Me.Chk_PERVAL_A_annee_2011, Me.Chk_PERVAL_A_annee_1981, Me.Chk_PERVAL_A_Vitrage_triple})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_label_BBCneuf, Me.Chk_PERVAL_A_Materiaux_terre, Me.Chk_PERVAL_A_annee_1948, Me.Chk_PERVAL_A_Vitrage_autre, Me.Chk_PERVAL_A_label_autre, Me.Chk_PERVAL_A_annee_1970})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Materiaux_pierretaille, Me.Chk_PERVAL_A_annee_1992, Me.Chk_PERVAL_A_Materiaux_brique, Me.Chk_PERVAL_A_annee_2001, Me.Chk_PERVAL_A_Materiaux_metal, Me.Label33})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Materiaux_autre, Me.Label31, Me.Label32})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Perfo_GES, Me.Chk_PERVAL_A_Perfo_DPE, Me.Label26, Me.Label27, Me.Txt_PERVAL_A_EnergieR_Autre, Me.Txt_PERVAL_A_EnergieP_autre})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Usage_hab, Me.Label25, Me.Label24, Me.Label23, Me.Label21, Me.Label7})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Usage_pro, Me.Chk_PERVAL_A_Usage_mixte, Me.Chk_PERVAL_A_Occupation_non, Me.Chk_PERVAL_A_Occupation_oui, Me.Label22, Me.Chk_PERVAL_A_EnergieR_PAC})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_EnergieP_elec, Me.Chk_PERVAL_A_EnergieR_panneau, Me.Chk_PERVAL_A_EnergieR_ChauffeEau, Me.Chk_PERVAL_A_EnergieP_fioul, Me.Chk_PERVAL_A_EnergieR_Hydro, Me.Chk_PERVAL_A_EnergieP_gaz})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_EnergieR_Autre, Me.Chk_PERVAL_A_EnergieP_charbon, Me.Chk_PERVAL_A_EnergieR_Biomasse, Me.Chk_PERVAL_A_EnergieP_autre, Me.Chk_PERVAL_A_EnergieR_Eolien, Me.Chk_PERVAL_A_EnergieP_bois})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_EnergieP_reseau})
        Me.GroupBox6.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Mutation_viager_non, Me.Chk_PERVAL_A_Mutation_location_non, Me.Chk_PERVAL_A_Mutation_ResidenceSecond_non, Me.Chk_PERVAL_A_Mutation_ResidencePrinc_non, Me.Label38, Me.Chk_PERVAL_A_Mutation_PremiereVente_non})
        Me.GroupBox6.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label37, Me.Label36, Me.Label35, Me.Chk_PERVAL_A_Mutation_viager_oui, Me.Label34, Me.Chk_PERVAL_A_Mutation_location_oui})
        Me.GroupBox6.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_A_Mutation_ResidenceSecond_oui, Me.Chk_PERVAL_A_Mutation_ResidencePrinc_oui, Me.Chk_PERVAL_A_Mutation_PremiereVente_oui})
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_PERVAL_A_Observation})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.GroupBox5, Me.GroupBox3, Me.GroupBox6, Me.GroupBox2, Me.Btn_PERVAL_A_Valider})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Btn_PERVAL_A_Recuperer, Me.Txt_PERVAL_A_Surf_Etage, Me.Label8, Me.Chk_PERVAL_A_ChauffageCo_Non, Me.Chk_PERVAL_A_ChauffageCo_oui, Me.Label9})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Btn_PERVAL_A_Imprimer, Me.Label39, Me.Chk_PERVAL_A_Label_Non, Me.Chk_PERVAL_A_Label_oui})
        Me.ClientSize = New System.Drawing.Size(1257, 854)
        Me.Name = "FramePERVALAppartment"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_A_Mutation_viager_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Mutation_location_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Mutation_ResidenceSecond_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Mutation_ResidencePrinc_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Mutation_PremiereVente_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Mutation_viager_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Mutation_location_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Mutation_ResidenceSecond_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Mutation_ResidencePrinc_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Mutation_PremiereVente_oui As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_A_Construction_vetuste As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Construction_moyen As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_achevement_non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_A_label_autre As System.Windows.Forms.TextBox
    Friend WithEvents Chk_PERVAL_A_VenteEtatFuture_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Construction_bon As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Vitrage_simple As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_achevement_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Vitrage_double As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_VenteEtatFuture_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_avant_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Materiaux_beton As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Vitrage_survitrage As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_1914 As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_A_annee_construction As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_A_annee_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Materiaux_bois As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Materiaux_pierre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_2011 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_1981 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Vitrage_triple As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_label_BBCneuf As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Materiaux_terre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_1948 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Vitrage_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_label_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_1970 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Materiaux_pierretaille As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_1992 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Materiaux_brique As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_annee_2001 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Materiaux_metal As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Materiaux_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_A_Perfo_GES As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_A_Perfo_DPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_A_EnergieR_Autre As System.Windows.Forms.TextBox
    Friend WithEvents Txt_PERVAL_A_EnergieP_autre As System.Windows.Forms.TextBox
    Friend WithEvents Chk_PERVAL_A_Usage_hab As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Usage_pro As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Usage_mixte As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Occupation_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Occupation_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_EnergieR_PAC As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieP_elec As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieR_panneau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieR_ChauffeEau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieP_fioul As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieR_Hydro As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieP_gaz As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieR_Autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieP_charbon As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieR_Biomasse As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieP_autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieR_Eolien As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieP_bois As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_EnergieP_reseau As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_A_Observation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_A_Type_Appartement As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Type_Loft As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_A_Nbre_ChambreService As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_A_composition_piscine As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Type_Studio As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_composition_loggia As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_composition_jardin As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_A_Nbre_SDB As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_A_Orientation As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_A_Nbre_Parking As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_A_composition_balcon As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_A_Nbre_Cave As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_A_Type_ChambreService As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_composition_terrasse As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_composition_grnier As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Type_Studette As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_A_Nbre_WC As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_A_composition_cellier As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_composition_Ascenseur As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Type_LogeGardien As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Type_Duplex As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_A_Nbre_piece As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_A_Type_GrenierAmenage As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_A_Surf_carrez As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Type_Triplex As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Type_AtelierArtiste As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_A_Adresse_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_A_Adresse_CP As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_A_Adresse_complementAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_A_Adresse_adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_A_Adresse_complement As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_A_Adresse_numero As System.Windows.Forms.TextBox
    Friend WithEvents Btn_PERVAL_A_Valider As vButton
    Friend WithEvents Btn_PERVAL_A_Recuperer As vButton
    Friend WithEvents Txt_PERVAL_A_Surf_Etage As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_ChauffageCo_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_ChauffageCo_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Btn_PERVAL_A_Imprimer As vButton
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_A_Label_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_A_Label_oui As System.Windows.Forms.CheckBox
End Class
