/*
 * Plain data holder with no logic. Its auto-properties carry DPE figures for one
 * DPE_Immeuble_Locatif lot: energy and CO2 values with their letters, window surfaces by
 * orientation, surfaces of heat-losing floors and walls, a surface, three tantieme values, lot
 * identifiers, descriptive texts per building element and system, and report, ADEME number and
 * tariff strings. Nothing here validates or links these values, so whoever fills an instance must
 * keep them consistent.
 */
namespace Torlavo.Fonction_Communes
{
    public class C_Modeles_DPE
    {
        private double _DPE_Immeuble_Locatif_conso_Energie;

        private double _DPE_Immeuble_Locatif_conso_CO2;

        private string _DPE_Immeuble_Locatif_lettre_Energie;

        private string _DPE_Immeuble_Locatif_lettre_CO2;


        private double _DPE_Immeuble_Locatif_surface_baies_orientees_nord;

        private double _DPE_Immeuble_Locatif_surface_baies_orientees_est_ouest;

        private double _DPE_Immeuble_Locatif_surface_baies_orientees_sud;

        private double _DPE_Immeuble_Locatif_surface_planchers_hauts_deperditifs;

        private double _DPE_Immeuble_Locatif_surface_planchers_bas_deperditifs;

        private double _DPE_Immeuble_Locatif_surface_parois_verticales_opaques_deperditives;



        private double _DPE_Immeuble_Locatif_surface;

        private double _DPE_Immeuble_Locatif_tantieme_ECS;

        private double _DPE_Immeuble_Locatif_tantieme_Chauffage;

        private double _DPE_Immeuble_Locatif_tantieme_surface_ponderee;

        private string _DPE_Immeuble_Locatif_LOT;

        private string _DPE_Immeuble_Locatif_LOT_complet;

        private string _DPE_Immeuble_Locatif_descriptif_Mur;

        private string _DPE_Immeuble_Locatif_descriptif_Toiture;

        private string _DPE_Immeuble_Locatif_descriptif_Menuiserie;

        private string _DPE_Immeuble_Locatif_descriptif_Sys_CH;

        private string _DPE_Immeuble_Locatif_descriptif_Sys_CH_regulation;

        private string _DPE_Immeuble_Locatif_descriptif_Plancher;

        private string _DPE_Immeuble_Locatif_descriptif_Sys_ECS;

        private string _DPE_Immeuble_Locatif_descriptif_Sys_Clim;

        private string _DPE_Immeuble_Locatif_etage;

        private bool _DPE_Immeuble_Locatif_divise;

        private string _DPE_Immeuble_Locatif_divise_Clef_Zone_homogene;

        private bool _DPE_num_dossier_egale_num_lot;

        private string _DPE_num_dossier_egale_num_lot_var;

        private string _DPE_Immeuble_Locatif_Num_ADEME;

        private string _DPE_Immeuble_Locatif_fichier_rapport;

        private string _DPE_Immeuble_Locatif_Tarif_abonneemnt;

        private string _DPE_Immeuble_Locatif_Tarif_abonneemnt_individuel;
        /// <summary>
        /// The numeric values are stored apart from the letter properties below. Setting one never
        /// updates the other, so a caller must set both together.
        /// </summary>
        public double DPE_Immeuble_Locatif_conso_Energie { get; set;}
        public double DPE_Immeuble_Locatif_conso_CO2 { get; set;}
        /// <summary>
        /// The letters are free strings, and nothing limits them to a particular set of values.
        /// </summary>
        public string DPE_Immeuble_Locatif_lettre_Energie { get; set;}
        public string DPE_Immeuble_Locatif_lettre_CO2 { get; set;}
        /// <summary>
        /// Window surfaces are split into three orientation buckets, with east and west sharing
        /// one. Each double is 0 until it is set.
        /// </summary>
        public double DPE_Immeuble_Locatif_surface_baies_orientees_nord { get; set;}
        public double DPE_Immeuble_Locatif_surface_baies_orientees_est_ouest { get; set;}
        public double DPE_Immeuble_Locatif_surface_baies_orientees_sud { get; set;}
        public double DPE_Immeuble_Locatif_surface_planchers_hauts_deperditifs { get; set;}
        public double DPE_Immeuble_Locatif_surface_planchers_bas_deperditifs { get; set;}
        public double DPE_Immeuble_Locatif_surface_parois_verticales_opaques_deperditives { get; set;}
        public double DPE_Immeuble_Locatif_surface { get; set;}
        /// <summary>
        /// There are three independent tantieme values, for ECS, heating and weighted surface. None
        /// of them is derived here from DPE_Immeuble_Locatif_surface.
        /// </summary>
        public double DPE_Immeuble_Locatif_tantieme_ECS { get; set;}
        public double DPE_Immeuble_Locatif_tantieme_Chauffage { get; set;}
        public double DPE_Immeuble_Locatif_tantieme_surface_ponderee { get; set;}
        /// <summary>
        /// DPE_Immeuble_Locatif_LOT and DPE_Immeuble_Locatif_LOT_complet are separate strings. This
        /// class does not build the complete form from the short one.
        /// </summary>
        public string DPE_Immeuble_Locatif_LOT { get; set;}
        public string DPE_Immeuble_Locatif_LOT_complet { get; set;}
        /// <summary>
        /// The descriptive texts are null until set, so readers must handle a missing description.
        /// </summary>
        public string DPE_Immeuble_Locatif_descriptif_Mur { get; set;}
        public string DPE_Immeuble_Locatif_descriptif_Toiture { get; set;}
        public string DPE_Immeuble_Locatif_descriptif_Menuiserie { get; set;}
        public string DPE_Immeuble_Locatif_descriptif_Sys_CH { get; set;}
        public string DPE_Immeuble_Locatif_descriptif_Sys_CH_regulation { get; set;}
        public string DPE_Immeuble_Locatif_descriptif_Plancher { get; set;}
        public string DPE_Immeuble_Locatif_descriptif_Sys_ECS { get; set;}
        public string DPE_Immeuble_Locatif_descriptif_Sys_Clim { get; set;}
        public string DPE_Immeuble_Locatif_etage { get; set;}
        /// <summary>
        /// Starts as true, so a new instance counts as divise until it is set otherwise. The zone
        /// key on the next line is a separate string that stays null by default.
        /// </summary>
        public bool DPE_Immeuble_Locatif_divise { get; set; } = true;
        public string DPE_Immeuble_Locatif_divise_Clef_Zone_homogene { get; set;}
        /// <summary>
        /// Also starts as true. The _var string beside it stays null until it is set.
        /// </summary>
        public bool DPE_num_dossier_egale_num_lot { get; set; } = true;
        public string DPE_num_dossier_egale_num_lot_var { get; set;}
        /// <summary>
        /// The ADEME number, report file and both tariff strings are plain strings with no format
        /// check.
        /// </summary>
        public string DPE_Immeuble_Locatif_Num_ADEME { get; set;}
        public string DPE_Immeuble_Locatif_fichier_rapport { get; set;}
        public string DPE_Immeuble_Locatif_Tarif_abonneemnt { get; set;}
        public string DPE_Immeuble_Locatif_Tarif_abonneemnt_individuel { get; set;}
    }
}
