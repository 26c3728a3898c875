Imports VIBlend.WinForms.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALAppartment
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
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
