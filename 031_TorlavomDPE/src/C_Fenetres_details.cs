/*
 * Holds one flat record of values as public string auto-properties, with no methods, validation or
 * conversion of its own. Numbers, check states and list selections all travel as text, so every
 * reader must parse them itself. A new instance starts with every property null, so readers must
 * handle null as well as empty or unparseable text.
 */
namespace Torlavo.mDPE
{
    /// <summary>
    /// Being internal, the type can be used only from code in the same assembly.
    /// </summary>
    internal class C_Fenetres_details
    {
        public string verif_icone { get; set; }
        public string Perimetre_Valeur { get; set; }
        public string TxtSurface { get; set; }
        public string CmbPositionnement { get; set; }
        public string Chk_fenetre_toit { get; set; }
        public string Chk_retour_isolant { get; set; }
        public string Option_inclinaison { get; set; }
        public string Option_inclinaison_horizontale { get; set; }
        public string Cmb_Fenetre_Configuration { get; set; }
        public string Cmb_Fenetre_Configuration_bas { get; set; }
        public string Option_orientation { get; set; }
        public string type_de_constrution { get; set; }
        public string type_de_constrution_nom { get; set; }
        public string type_de_constrution_bas { get; set; }
        public string menuiserie_avec_joints { get; set; }
        public string Cmb_Fenetre_menuiseries_types { get; set; }
        public string Chk_dormant_large { get; set; }
        public string Chk_double_fenetre { get; set; }
        public string Cmb_Fenetre_menuiseries_materiaux { get; set; }
        public string Cmb_Fenetre_Vitrage { get; set; }
        public string cmb_Fenetre_Epaisseur { get; set; }
        public string ChkArgon { get; set; }
        public string Cmb_Fenetre_Protection_solaire { get; set; }
        public string ChkVir { get; set; }
        /// <summary>
        /// This property and the six after it repeat, with a _bas suffix, the names of the
        /// menuiseries, vitrage, epaisseur, argon, protection solaire and Vir properties above. A
        /// property added to one set has no counterpart in the other unless it is added there too.
        /// </summary>
        public string Cmb_Fenetre_menuiseries_types_bas { get; set; }
        public string Cmb_Fenetre_menuiseries_materiaux_bas { get; set; }
        public string Cmb_Fenetre_Vitrage_bas { get; set; }
        public string cmb_Fenetre_Epaisseur_bas { get; set; }
        public string ChkArgon_bas { get; set; }
        public string Cmb_Fenetre_Protection_solaire_bas { get; set; }
        public string ChkVir_bas { get; set; }
        public string Cmb_Combo_masque_proche { get; set; }
        public string Combo_masque_proche_longueur { get; set; }
        public string Chk_bai_supperieure { get; set; }
        public string Chk_baie_masquee_sud { get; set; }
        public string Cmb_ImageCombo_obstacle_lointain { get; set; }
        /// <summary>
        /// The five angles are separate properties numbered 0 to 4 rather than an array, so code
        /// that walks them must name each one; there is no count or index to loop over.
        /// </summary>
        public string Combo_obstacle_lointain_angle0 { get; set; }
        public string Combo_obstacle_lointain_angle1 { get; set; }
        public string Combo_obstacle_lointain_angle2 { get; set; }
        public string Combo_obstacle_lointain_angle3 { get; set; }
        public string Combo_obstacle_lointain_angle4 { get; set; }
        public string TxtUManuel { get; set; }
        public string TxtUManuel_bas { get; set; }
        public string Surface_sud_equivalente { get; set; }
        public string U_calcule { get; set; }
        public string Reco_possible { get; set; }
        public string Cmb_libelle_composant { get; set; }
        public string Check_libelle_composant { get; set; }
        public string Detail_Calcul_surface { get; set; }
        public string Chk_soustraire_surface { get; set; }
        public string Check_Txt_Descriptif_Manuel { get; set; }
        public string Txt_Descriptif_ADEME { get; set; }
        /// <summary>
        /// Calculated results are stored as text like the inputs, so their number format depends on
        /// whichever code writes them; nothing here fixes a culture or precision.
        /// </summary>
        public string b_calcule { get; set; }
        public string Uw_calcule { get; set; }
        public string Uw2_calcule { get; set; }
        public string valeur_C1_ADEME { get; set; }
        public string valeur_Fts { get; set; }
        /// <summary>
        /// Each _ADEME property is a separate string from its unsuffixed namesake, so setting
        /// valeur_Fts leaves valeur_Fts_ADEME unchanged.
        /// </summary>
        public string valeur_Fts_ADEME { get; set; }
        public string Cmb_Fenetre_Protection_solaire_ADEME { get; set; }
        public string Cmb_Fenetre_Protection_solaire_bas_ADEME { get; set; }
        public string Combo_obstacle_lointain_angle_calcul_ADEME { get; set; }
        public string Combo_obstacle_proche_angle_calcul_ADEME { get; set; }
        public string valeur_Fts_bas_ADEME { get; set; }
        public string valeur_Fts_bas { get; set; }
        public string valeur_Fe1 { get; set; }
        public string valeur_Fe2 { get; set; }
        /// <summary>
        /// Only two Uw_trouve slots exist, numbered 0 and 1.
        /// </summary>
        public string Uw_trouve_0_ADEME { get; set; }
        public string Uw_trouve_1_ADEME { get; set; }
        public string Isolation_degradee { get; set; }
        public string Cmb_Isolation_mauvais { get; set; }
    }
}
