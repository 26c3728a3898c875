using Torlavo.mDPE;
namespace Torlavo.mDPE
{

    class C_Plancher_details
    {
        public string type_isolation { get; set; }
        public string lourd { get; set; }
        public string Deux_S_sur_P { get; set; }
        public string verif_icone { get; set; }
        public string TxtSurface { get; set; }
        public string Text_donnant_sur_Sext { get; set; }
        public string Check_donnant_sur_isole { get; set; }
        public string Combo_donnant_sur_justif { get; set; }
        public string Text_perimetre_sur_Sext { get; set; }
        public string ComboBox_donnant_sur { get; set; }
        public string ComboBox_donnant_sur_nom_donnee { get; set; }
        public string ComboBox_donnant_sur_refend { get; set; }
        public string ComboBox_donnant_sur_ADEME{ get; set; }

        // mise en place de TOUTES les variables
        public string Cmb_Composant { get; set; } = string.Empty;
        public string Chk_isolation_aucune { get; set; } = string.Empty;
        public string Chk_isolation_Inc { get; set; } = string.Empty;
        public string Chk_isolation_ITE { get; set; } = string.Empty;
        public string Chk_isolation_ITI { get; set; } = string.Empty;
        public string Chk_isolation_donne_par_R { get; set; } = string.Empty;
        public string Chk_isolation_donne_par_annee { get; set; } = string.Empty;
        public string Chk_isolation_donne_par_e { get; set; } = string.Empty;
        public string Cmb_R_isolant { get; set; } = string.Empty;
        public string Cmb_Epaisseur_isolant { get; set; } = string.Empty;
        public string Cmb_annee_isolation { get; set; } = string.Empty;
        public string Cmb_annee_isolation_type { get; set; } = string.Empty;
        public string Chk_TxtUManuel { get; set; } = string.Empty;
        public string TxtUManuel { get; set; } = string.Empty;
        public string U_calcule { get; set; } = string.Empty;
        public string b_calcule { get; set; } = string.Empty;
        // utilisation du facteur b ADEME particulier si existant
        public string b_calcule_ADEME { get; set; } = string.Empty;
        public string Cmb_libelle_composant { get; set; } = string.Empty;
        public string Check_libelle_composant { get; set; } = string.Empty;
        public string Reco_possible { get; set; } = string.Empty;
        public string Text_donnant_sur_Sch { get; set; } = string.Empty;
        public string Check_donnant_sur_Sch_isole { get; set; } = string.Empty;
        public string composant_specifique_u { get; set; } = string.Empty;
        public string composant_specifique_sav { get; set; } = string.Empty;
        public string Check_Txt_Descriptif_Manuel { get; set; } = string.Empty;
        public string Txt_Descriptif_ADEME { get; set; } = string.Empty;
        public string ADEME_U0 { get; set; } = string.Empty;
        public string ADEME_U { get; set; } = string.Empty;
        // autorisé l'isolation dégradée ou non
        public string Isolation_degradee { get; set; } = string.Empty;
        public string U_structure_calcule { get; set; } = string.Empty;
        public string Cmb_Isolation_mauvais { get; set; } = string.Empty;
        public string Detail_Calcul_surface { get; set; } = string.Empty;
        public string Detail_Calcul_surface_donnant_sur_Sch { get; set; } = string.Empty;
        public string Detail_Calcul_surface_donnant_sur_Sext { get; set; } = string.Empty;
    }

}
