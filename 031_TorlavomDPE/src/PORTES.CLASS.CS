using Torlavo.mDPE;
namespace Torlavo.mDPE
{

    class C_Portes_details
    {
        public string verif_icone { get; set; }
        public string Perimetre_Valeur { get; set; }
        public string TxtSurface { get; set; }
        public string CmbPositionnement { get; set; }
        public string Chk_retour_isolant { get; set; }
        public string menuiserie_avec_joints { get; set; }
        public string Text_donnant_sur_Sext { get; set; }
        public string Check_donnant_sur_isole { get; set; }
        public string Combo_donnant_sur_justif { get; set; }
        public string ComboBox_donnant_sur { get; set; }
        public string Cmb_implantation { get; set; } = string.Empty;
        public string Cmb_implantation_nom { get; set; } = string.Empty;
        public string Cmb_Nature { get; set; } = string.Empty;
        public string Cmb_composition { get; set; } = string.Empty;
        public string Chk_TxtUManuel { get; set; } = string.Empty;
        public string TxtUManuel { get; set; } = string.Empty;
        public string U_calcule { get; set; } = string.Empty;
        public string Cmb_libelle_composant { get; set; } = string.Empty;
        public string Check_libelle_composant { get; set; } = string.Empty;
        public string Reco_possible { get; set; } = string.Empty;
        public string type_de_constrution { get; set; } = string.Empty;
        public string Chk_dormant_large { get; set; } = string.Empty;
        public string Text_donnant_sur_Sch { get; set; } = string.Empty;
        public string Check_donnant_sur_Sch_isole { get; set; } = string.Empty;
        public string b_calcule { get; set; } = string.Empty;
        public string Chk_SAS { get; set; } = string.Empty;
        public string Detail_Calcul_surface { get; set; } = string.Empty;
        public string Chk_soustraire_surface { get; set; } = string.Empty;
        public string Check_Txt_Descriptif_Manuel { get; set; } = string.Empty;
        public string Txt_Descriptif_ADEME { get; set; } = string.Empty;
        public string Cmb_composition_ADEME { get; set; } = string.Empty;

    }

}
