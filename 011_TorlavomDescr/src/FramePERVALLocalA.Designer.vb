<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALLocalA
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
        Me.Chk_PERVAL_L_viager_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_viager_non", .Text = "viager non", .Location = New System.Drawing.Point(1041, 572), .Size = New System.Drawing.Size(200, 20)}
        Me.Label38 = New System.Windows.Forms.Label() With {.Name = "Label38", .Location = New System.Drawing.Point(426, 600), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Occup_libre_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Occup_libre_non", .Text = "Occup libre non", .Location = New System.Drawing.Point(631, 572), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_viager_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_viager_oui", .Text = "viager oui", .Location = New System.Drawing.Point(16, 600), .Size = New System.Drawing.Size(200, 20)}
        Me.Label34 = New System.Windows.Forms.Label() With {.Name = "Label34", .Location = New System.Drawing.Point(221, 600), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Occup_libre_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Occup_libre_oui", .Text = "Occup libre oui", .Location = New System.Drawing.Point(836, 572), .Size = New System.Drawing.Size(200, 20)}
        Me.GroupBox5 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox5", .Location = New System.Drawing.Point(8, 404), .Size = New System.Drawing.Size(1241, 72)}
        Me.Chk_Perval_L_Usage_Medical = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Medical", .Text = "Usage Medical", .Location = New System.Drawing.Point(418, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Admin = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Admin", .Text = "Usage Admin", .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Hotel = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Hotel", .Text = "Usage Hotel", .Location = New System.Drawing.Point(213, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Cinema = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Cinema", .Text = "Usage Cinema", .Location = New System.Drawing.Point(828, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_MutliBureau = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_MutliBureau", .Text = "Usage MutliBureau", .Location = New System.Drawing.Point(623, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Commerce = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Commerce", .Text = "Usage Commerce", .Location = New System.Drawing.Point(1033, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Entrepot = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Entrepot", .Text = "Usage Entrepot", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Autre = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Autre", .Text = "Usage Autre", .Location = New System.Drawing.Point(418, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Atelier = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Atelier", .Text = "Usage Atelier", .Location = New System.Drawing.Point(213, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Parking = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Parking", .Text = "Usage Parking", .Location = New System.Drawing.Point(828, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Bureau = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Bureau", .Text = "Usage Bureau", .Location = New System.Drawing.Point(623, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Residence = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Residence", .Text = "Usage Residence", .Location = New System.Drawing.Point(1033, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox2", .Location = New System.Drawing.Point(8, 482), .Size = New System.Drawing.Size(1241, 84)}
        Me.Txt_PERVAL_L_Observation = New System.Windows.Forms.TextBox() With {.Name = "Txt_PERVAL_L_Observation", .Multiline = True, .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(1225, 56)}
        Me.GroupBox1 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox1", .Location = New System.Drawing.Point(8, 278), .Size = New System.Drawing.Size(1241, 120)}
        Me.Chk_Perval_L_Reserve = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Reserve", .Text = "Reserve", .Location = New System.Drawing.Point(418, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Cellier = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Cellier", .Text = "Cellier", .Location = New System.Drawing.Point(213, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.lbl_ddd = New System.Windows.Forms.Label() With {.Name = "lbl_ddd", .Location = New System.Drawing.Point(1033, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Cave = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Cave", .Text = "Cave", .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_L_EtageLocal = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_L_EtageLocal", .Location = New System.Drawing.Point(8, 90), .Size = New System.Drawing.Size(200, 21)}
        Me.Label12 = New System.Windows.Forms.Label() With {.Name = "Label12", .Location = New System.Drawing.Point(828, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Label10 = New System.Windows.Forms.Label() With {.Name = "Label10", .Location = New System.Drawing.Point(623, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Label4 = New System.Windows.Forms.Label() With {.Name = "Label4", .Location = New System.Drawing.Point(213, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label6 = New System.Windows.Forms.Label() With {.Name = "Label6", .Location = New System.Drawing.Point(623, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label5 = New System.Windows.Forms.Label() With {.Name = "Label5", .Location = New System.Drawing.Point(418, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label3 = New System.Windows.Forms.Label() With {.Name = "Label3", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label2 = New System.Windows.Forms.Label() With {.Name = "Label2", .Location = New System.Drawing.Point(1033, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Label69 = New System.Windows.Forms.Label() With {.Name = "Label69", .Location = New System.Drawing.Point(828, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Adresse_Ville = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_L_Adresse_Ville", .Location = New System.Drawing.Point(1033, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Adresse_CP = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_L_Adresse_CP", .Location = New System.Drawing.Point(623, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Adresse_complementAdresse = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_L_Adresse_complementAdresse", .Location = New System.Drawing.Point(418, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Adresse_adresse = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_L_Adresse_adresse", .Location = New System.Drawing.Point(8, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Adresse_complement = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_L_Adresse_complement", .Location = New System.Drawing.Point(213, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Adresse_numero = New System.Windows.Forms.TextBox() With {.Name = "Txt_Perval_L_Adresse_numero", .Location = New System.Drawing.Point(828, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Btn_PERVAL_L_Valider = New VIBlend.WinForms.Controls.vButton() With {.Name = "Btn_PERVAL_L_Valider", .Text = "Valider", .Location = New System.Drawing.Point(426, 572), .Size = New System.Drawing.Size(200, 24)}
        Me.Btn_PERVAL_L_Recuperer = New VIBlend.WinForms.Controls.vButton() With {.Name = "Btn_PERVAL_L_Recuperer", .Text = "Récupérer", .Location = New System.Drawing.Point(221, 572), .Size = New System.Drawing.Size(200, 24)}
        Me.Txt_Perval_L_SurfaceAnnexe = New System.Windows.Forms.ComboBox() With {.Name = "Txt_Perval_L_SurfaceAnnexe", .Location = New System.Drawing.Point(631, 600), .Size = New System.Drawing.Size(200, 21)}
        Me.GroupBox3 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox3", .Location = New System.Drawing.Point(8, 8), .Size = New System.Drawing.Size(1241, 264)}
        Me.Chk_PERVAL_L_moins5ans_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_moins5ans_non", .Text = "moins5ans non", .Location = New System.Drawing.Point(213, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_VenteEtatFuture_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_VenteEtatFuture_non", .Text = "VenteEtatFuture non", .Location = New System.Drawing.Point(213, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_moins5ans_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_moins5ans_oui", .Text = "moins5ans oui", .Location = New System.Drawing.Point(418, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_VenteEtatFuture_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_VenteEtatFuture_oui", .Text = "VenteEtatFuture oui", .Location = New System.Drawing.Point(418, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_avant_1850 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_avant_1850", .Text = "annee avant 1850", .Location = New System.Drawing.Point(828, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_1914 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_1914", .Text = "annee 1914", .Location = New System.Drawing.Point(623, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_L_annee_construction = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_L_annee_construction", .Location = New System.Drawing.Point(828, 186), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_PERVAL_L_annee_1850 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_1850", .Text = "annee 1850", .Location = New System.Drawing.Point(418, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_2011 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_2011", .Text = "annee 2011", .Location = New System.Drawing.Point(623, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_1981 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_1981", .Text = "annee 1981", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_1948 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_1948", .Text = "annee 1948", .Location = New System.Drawing.Point(828, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_1970 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_1970", .Text = "annee 1970", .Location = New System.Drawing.Point(1033, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_1992 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_1992", .Text = "annee 1992", .Location = New System.Drawing.Point(213, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_annee_2001 = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_annee_2001", .Text = "annee 2001", .Location = New System.Drawing.Point(418, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Label33 = New System.Windows.Forms.Label() With {.Name = "Label33", .Location = New System.Drawing.Point(8, 186), .Size = New System.Drawing.Size(200, 20)}
        Me.Label31 = New System.Windows.Forms.Label() With {.Name = "Label31", .Location = New System.Drawing.Point(828, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Label32 = New System.Windows.Forms.Label() With {.Name = "Label32", .Location = New System.Drawing.Point(1033, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Usage_Autre = New System.Windows.Forms.ComboBox() With {.Name = "Txt_Perval_L_Usage_Autre", .Location = New System.Drawing.Point(8, 234), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_Perval_L_Usage_Mixprohab = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Mixprohab", .Text = "Usage Mixprohab", .Location = New System.Drawing.Point(1033, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Usage_Station = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Usage_Station", .Text = "Usage Station", .Location = New System.Drawing.Point(8, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_PremiereVente_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_PremiereVente_non", .Text = "PremiereVente non", .Location = New System.Drawing.Point(623, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label11 = New System.Windows.Forms.Label() With {.Name = "Label11", .Location = New System.Drawing.Point(828, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_PERVAL_L_PremiereVente_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_PERVAL_L_PremiereVente_oui", .Text = "PremiereVente oui", .Location = New System.Drawing.Point(828, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Label8 = New System.Windows.Forms.Label() With {.Name = "Label8", .Location = New System.Drawing.Point(418, 186), .Size = New System.Drawing.Size(200, 20)}
        Me.Label7 = New System.Windows.Forms.Label() With {.Name = "Label7", .Location = New System.Drawing.Point(213, 186), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Stationnement_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Stationnement_non", .Text = "Stationnement non", .Location = New System.Drawing.Point(623, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Annexes_Non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Annexes_Non", .Text = "Annexes Non", .Location = New System.Drawing.Point(1033, 42), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Acsensseur_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Acsensseur_non", .Text = "Acsensseur non", .Location = New System.Drawing.Point(8, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Label17 = New System.Windows.Forms.Label() With {.Name = "Label17", .Location = New System.Drawing.Point(623, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label16 = New System.Windows.Forms.Label() With {.Name = "Label16", .Location = New System.Drawing.Point(418, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label1 = New System.Windows.Forms.Label() With {.Name = "Label1", .Location = New System.Drawing.Point(623, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Stationnement_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Stationnement_oui", .Text = "Stationnement oui", .Location = New System.Drawing.Point(828, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Annexes_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Annexes_oui", .Text = "Annexes oui", .Location = New System.Drawing.Point(8, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Acsensseur_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Acsensseur_oui", .Text = "Acsensseur oui", .Location = New System.Drawing.Point(213, 18), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Stationnement = New System.Windows.Forms.ComboBox() With {.Name = "Txt_Perval_L_Stationnement", .Location = New System.Drawing.Point(1033, 210), .Size = New System.Drawing.Size(200, 21)}
        Me.Label18 = New System.Windows.Forms.Label() With {.Name = "Label18", .Location = New System.Drawing.Point(828, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Situation_copro_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Situation_copro_oui", .Text = "Situation copro oui", .Location = New System.Drawing.Point(8, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Label20 = New System.Windows.Forms.Label() With {.Name = "Label20", .Location = New System.Drawing.Point(8, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Label14 = New System.Windows.Forms.Label() With {.Name = "Label14", .Location = New System.Drawing.Point(8, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label19 = New System.Windows.Forms.Label() With {.Name = "Label19", .Location = New System.Drawing.Point(1033, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Label13 = New System.Windows.Forms.Label() With {.Name = "Label13", .Location = New System.Drawing.Point(1033, 114), .Size = New System.Drawing.Size(200, 20)}
        Me.Label9 = New System.Windows.Forms.Label() With {.Name = "Label9", .Location = New System.Drawing.Point(623, 186), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Situation_metrage_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Situation_metrage_non", .Text = "Situation metrage non", .Location = New System.Drawing.Point(213, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Chk_Perval_L_Situation_copro_non = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Situation_copro_non", .Text = "Situation copro non", .Location = New System.Drawing.Point(1033, 66), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Situation_metrage_Surfbatiment = New System.Windows.Forms.ComboBox() With {.Name = "Txt_Perval_L_Situation_metrage_Surfbatiment", .Location = New System.Drawing.Point(828, 210), .Size = New System.Drawing.Size(200, 21)}
        Me.txt_Perval_L_Situation_copro_Carrez = New System.Windows.Forms.ComboBox() With {.Name = "txt_Perval_L_Situation_copro_Carrez", .Location = New System.Drawing.Point(213, 210), .Size = New System.Drawing.Size(200, 21)}
        Me.Txt_Perval_L_Situation_metrage_SurfAssiette = New System.Windows.Forms.ComboBox() With {.Name = "Txt_Perval_L_Situation_metrage_SurfAssiette", .Location = New System.Drawing.Point(623, 210), .Size = New System.Drawing.Size(200, 21)}
        Me.Chk_Perval_L_Situation_metrage_oui = New System.Windows.Forms.CheckBox() With {.Name = "Chk_Perval_L_Situation_metrage_oui", .Text = "Situation metrage oui", .Location = New System.Drawing.Point(418, 90), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_Perval_L_Situation_copro_numlot = New System.Windows.Forms.ComboBox() With {.Name = "Txt_Perval_L_Situation_copro_numlot", .Location = New System.Drawing.Point(418, 210), .Size = New System.Drawing.Size(200, 21)}
        Me.Label15 = New System.Windows.Forms.Label() With {.Name = "Label15", .Location = New System.Drawing.Point(213, 138), .Size = New System.Drawing.Size(200, 20)}
        Me.Txt_PERVAL_L_Perfo_GES = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_L_Perfo_GES", .Location = New System.Drawing.Point(8, 210), .Size = New System.Drawing.Size(200, 21)}
        Me.Txt_PERVAL_L_Perfo_DPE = New System.Windows.Forms.ComboBox() With {.Name = "Txt_PERVAL_L_Perfo_DPE", .Location = New System.Drawing.Point(1033, 186), .Size = New System.Drawing.Size(200, 21)}
        Me.Label26 = New System.Windows.Forms.Label() With {.Name = "Label26", .Location = New System.Drawing.Point(418, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Label27 = New System.Windows.Forms.Label() With {.Name = "Label27", .Location = New System.Drawing.Point(623, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Label25 = New System.Windows.Forms.Label() With {.Name = "Label25", .Location = New System.Drawing.Point(213, 162), .Size = New System.Drawing.Size(200, 20)}
        Me.Btn_PERVAL_L_Imprimer = New VIBlend.WinForms.Controls.vButton() With {.Name = "Btn_PERVAL_L_Imprimer", .Text = "Imprimer", .Location = New System.Drawing.Point(16, 572), .Size = New System.Drawing.Size(200, 24)}
        Me.SuspendLayout()
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_L_moins5ans_non, Me.Chk_PERVAL_L_VenteEtatFuture_non, Me.Chk_PERVAL_L_moins5ans_oui, Me.Chk_PERVAL_L_VenteEtatFuture_oui, Me.Chk_PERVAL_L_annee_avant_1850, Me.Chk_PERVAL_L_annee_1914})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_PERVAL_L_annee_construction, Me.Chk_PERVAL_L_annee_1850, Me.Chk_PERVAL_L_annee_2011, Me.Chk_PERVAL_L_annee_1981, Me.Chk_PERVAL_L_annee_1948, Me.Chk_PERVAL_L_annee_1970})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_PERVAL_L_annee_1992, Me.Chk_PERVAL_L_annee_2001, Me.Label33, Me.Label31, Me.Label32, Me.Txt_Perval_L_Usage_Autre})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_Perval_L_Usage_Mixprohab, Me.Chk_Perval_L_Usage_Station, Me.Chk_PERVAL_L_PremiereVente_non, Me.Label11, Me.Chk_PERVAL_L_PremiereVente_oui, Me.Label8})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label7, Me.Chk_Perval_L_Stationnement_non, Me.Chk_Perval_L_Annexes_Non, Me.Chk_Perval_L_Acsensseur_non, Me.Label17, Me.Label16})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Chk_Perval_L_Stationnement_oui, Me.Chk_Perval_L_Annexes_oui, Me.Chk_Perval_L_Acsensseur_oui, Me.Txt_Perval_L_Stationnement, Me.Label18})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_Perval_L_Situation_copro_oui, Me.Label20, Me.Label14, Me.Label19, Me.Label13, Me.Label9})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_Perval_L_Situation_metrage_non, Me.Chk_Perval_L_Situation_copro_non, Me.Txt_Perval_L_Situation_metrage_Surfbatiment, Me.txt_Perval_L_Situation_copro_Carrez, Me.Txt_Perval_L_Situation_metrage_SurfAssiette, Me.Chk_Perval_L_Situation_metrage_oui})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_Perval_L_Situation_copro_numlot, Me.Label15, Me.Txt_PERVAL_L_Perfo_GES, Me.Txt_PERVAL_L_Perfo_DPE, Me.Label26, Me.Label27})
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label25})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_Perval_L_Reserve, Me.Chk_Perval_L_Cellier, Me.lbl_ddd, Me.Chk_Perval_L_Cave, Me.Txt_PERVAL_L_EtageLocal, Me.Label12})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label10, Me.Label4, Me.Label6, Me.Label5, Me.Label3, Me.Label2})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label69, Me.Txt_Perval_L_Adresse_Ville, Me.Txt_Perval_L_Adresse_CP, Me.Txt_Perval_L_Adresse_complementAdresse, Me.Txt_Perval_L_Adresse_adresse, Me.Txt_Perval_L_Adresse_complement})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_Perval_L_Adresse_numero})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_Perval_L_Usage_Medical, Me.Chk_Perval_L_Usage_Admin, Me.Chk_Perval_L_Usage_Hotel, Me.Chk_Perval_L_Usage_Cinema, Me.Chk_Perval_L_Usage_MutliBureau, Me.Chk_Perval_L_Usage_Commerce})
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_Perval_L_Usage_Entrepot, Me.Chk_Perval_L_Usage_Autre, Me.Chk_Perval_L_Usage_Atelier, Me.Chk_Perval_L_Usage_Parking, Me.Chk_Perval_L_Usage_Bureau, Me.Chk_Perval_L_Usage_Residence})
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_PERVAL_L_Observation})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox3, Me.GroupBox1, Me.GroupBox5, Me.GroupBox2, Me.Chk_PERVAL_L_viager_non, Me.Label38})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chk_Perval_L_Occup_libre_non, Me.Chk_PERVAL_L_viager_oui, Me.Label34, Me.Chk_Perval_L_Occup_libre_oui, Me.Btn_PERVAL_L_Valider, Me.Btn_PERVAL_L_Recuperer})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Txt_Perval_L_SurfaceAnnexe, Me.Btn_PERVAL_L_Imprimer})
        Me.ClientSize = New System.Drawing.Size(1257, 632)
        Me.Name = "FramePERVALLocalA"
        Me.Text = "PERVAL - Local d'activité"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Chk_PERVAL_L_viager_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Occup_libre_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_viager_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Occup_libre_oui As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_L_Usage_Medical As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Admin As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Hotel As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Cinema As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_MutliBureau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Commerce As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Entrepot As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Atelier As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Parking As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Bureau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Residence As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_L_Observation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_L_Reserve As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Cellier As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_ddd As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Cave As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_L_EtageLocal As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_L_Adresse_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_CP As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_complementAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_complement As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_numero As System.Windows.Forms.TextBox
    Friend WithEvents Btn_PERVAL_L_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_PERVAL_L_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_Perval_L_SurfaceAnnexe As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_L_moins5ans_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_VenteEtatFuture_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_moins5ans_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_VenteEtatFuture_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_avant_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1914 As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_L_annee_construction As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_L_annee_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_2011 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1981 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1948 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1970 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1992 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_2001 As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_L_Usage_Autre As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_L_Usage_Mixprohab As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Station As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_PremiereVente_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_L_PremiereVente_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Stationnement_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Annexes_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Acsensseur_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Stationnement_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Annexes_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Acsensseur_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_L_Stationnement As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Situation_copro_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Situation_metrage_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Situation_copro_non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_L_Situation_metrage_Surfbatiment As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Perval_L_Situation_copro_Carrez As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Perval_L_Situation_metrage_SurfAssiette As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_L_Situation_metrage_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_L_Situation_copro_numlot As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_L_Perfo_GES As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_L_Perfo_DPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Btn_PERVAL_L_Imprimer As VIBlend.WinForms.Controls.vButton
End Class
