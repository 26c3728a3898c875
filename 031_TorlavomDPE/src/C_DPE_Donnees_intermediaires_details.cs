/*
 * Carries the intermediate inputs of one DPE calculation as a mutable bag of values: surfaces, row
 * indexes, combo-box texts, mode flags and an altitude. Every property is a plain get/set over its
 * own private field, with no validation, conversion or change notification, so a reader gets back
 * exactly what was assigned. Fields start at their type defaults: 0 for numbers, false for flags
 * and null for strings. The class has default internal access, so only code in the same assembly
 * can create or read it.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.mDPE
{
    class C_DPE_Donnees_intermediaires_details
    {
        /// <summary>
        /// The two surfaces are kept separately; nothing here requires Surface_chauffee to be at
        /// most Surface_habitable, or either one to be positive.
        /// </summary>
        private double _Surface_habitable;
        private double _Surface_chauffee;                 
        /// <summary>
        /// The num_ligne_ values are plain ints that default to 0, so this class alone cannot tell
        /// an unset index from an index deliberately set to 0.
        /// </summary>
        private int _num_ligne_ventilation;               
        private int _num_ligne_departement;               
        private int _num_ligne_annee_construction;        
        private int _num_ligne_Type_Batiment;             
        private int _num_ligne_Cmb_Activite;              
        /// <summary>
        /// The Txt_Cmb_ strings hold text as given, with no trimming, case folding or parsing, so
        /// any comparison elsewhere sees exactly the assigned text.
        /// </summary>
        private string _Txt_Cmb_DPE_Config_CH;           
        private string _Txt_Cmb_DPE_Config_Clim;         
        private string _Txt_Cmb_DPE_Config_ECS;          
        private string _Txt_Cmb_inertie;                 
        private string _Txt_Cmb_Nb_niveau;               
        /// <summary>
        /// Unlike its neighbours, this Txt_Cmb_ member is an int, so it carries a number rather
        /// than text and defaults to 0.
        /// </summary>
        private int _Txt_Cmb_Nb_appartement;              
        private string _Txt_Cmb_Type_Batiment;           
        private string _Txt_Cmb_Type_Transaction;        
        /// <summary>
        /// A public field rather than a property: it is read and written directly, has no private
        /// backing field, and starts false.
        /// </summary>
        public bool Txt_Is_Batiment_Tertiaire;                      
        /// <summary>
        /// HSP is a double with no range check, so a zero or negative value is stored as given.
        /// </summary>
        private double _HSP;                              
        private bool _Cheminee_sans_trappe;               
        /// <summary>
        /// The methode_facture flags are independent booleans: setting the general flag does not
        /// set or clear the per-use ones, and nothing here stops contradictory combinations.
        /// </summary>
        private bool _methode_facture;                    
        private bool _methode_facture_classee_par_energie;
        private bool _methode_facture_chauffage;          
        private bool _methode_facture_ecs;                
        private bool _methode_facture_clim;              
        private bool _Mode_reco;                         
        /// <summary>
        /// Altitude is an int, so a caller holding a double must cast it explicitly, which
        /// truncates any fraction.
        /// </summary>
        private int _V_Altitude;                          
        /// <summary>
        /// The two mode_DPE_plus flags are stored separately, so mode_DPE_plus_3CLModifiee can be
        /// true while mode_DPE_plus_actif is false.
        /// </summary>
        private bool _mode_DPE_plus_actif;                
        private bool _mode_DPE_plus_3CLModifiee;          
        /// <summary>
        /// The members from here on are strings, including counts, hours and temperatures, so any
        /// numeric use needs parsing elsewhere and must allow for null until they are set.
        /// </summary>
        private string _Txt_Cmb_jours_absence_ete;       
        private string _Txt_Cmb_jours_absence_hivers;    
        private string _Txt_Cmb_Chauffage_dpe_plus;      
        private string _Txt_Cmb_ECS_dpe_plus;            
        private string _Txt_Cmb_Clim_dpe_plus;           
        private string _Txt_Cmb_T_confort;               
        private string _Txt_Cmb_T_reduit;                
        private string _Txt_Cmb_nb_heure_reduit;         
        private string _Txt_Cmb_Nb_occupant;             
        private string _Txt_Cmb_equipement_ecs;          
        private string _Txt_Cmb_T_clim;                  
        private string _Txt_Cmb_exposition_bien_clim;    

        /// <summary>
        /// Each property below reads and writes only its own field with no side effects, so the
        /// order of assignments does not matter.
        /// </summary>
        public double Surface_habitable { get => _Surface_habitable; set => _Surface_habitable = value; }
        public double Surface_chauffee { get => _Surface_chauffee; set => _Surface_chauffee = value; }
        public int num_ligne_ventilation { get => _num_ligne_ventilation; set => _num_ligne_ventilation = value; }
        public int num_ligne_departement { get => _num_ligne_departement; set => _num_ligne_departement = value; }
        public int num_ligne_annee_construction { get => _num_ligne_annee_construction; set => _num_ligne_annee_construction = value; }
        public int num_ligne_Type_Batiment { get => _num_ligne_Type_Batiment; set => _num_ligne_Type_Batiment = value; }
        public int num_ligne_Cmb_Activite { get => _num_ligne_Cmb_Activite; set => _num_ligne_Cmb_Activite = value; }
        public string Txt_Cmb_DPE_Config_CH { get => _Txt_Cmb_DPE_Config_CH; set => _Txt_Cmb_DPE_Config_CH = value; }
        public string Txt_Cmb_DPE_Config_Clim { get => _Txt_Cmb_DPE_Config_Clim; set => _Txt_Cmb_DPE_Config_Clim = value; }
        public string Txt_Cmb_DPE_Config_ECS { get => _Txt_Cmb_DPE_Config_ECS; set => _Txt_Cmb_DPE_Config_ECS = value; }
        public string Txt_Cmb_inertie { get => _Txt_Cmb_inertie; set => _Txt_Cmb_inertie = value; }
        public string Txt_Cmb_Nb_niveau { get => _Txt_Cmb_Nb_niveau; set => _Txt_Cmb_Nb_niveau = value; }
        public int Txt_Cmb_Nb_appartement { get => _Txt_Cmb_Nb_appartement; set => _Txt_Cmb_Nb_appartement = value; }
        public string Txt_Cmb_Type_Batiment { get => _Txt_Cmb_Type_Batiment; set => _Txt_Cmb_Type_Batiment = value; }
        public string Txt_Cmb_Type_Transaction { get => _Txt_Cmb_Type_Transaction; set => _Txt_Cmb_Type_Transaction = value; }
        public double HSP { get => _HSP; set => _HSP = value; }
        public bool Cheminee_sans_trappe { get => _Cheminee_sans_trappe; set => _Cheminee_sans_trappe = value; }
        public bool methode_facture { get => _methode_facture; set => _methode_facture = value; }
        public bool methode_facture_classee_par_energie { get => _methode_facture_classee_par_energie; set => _methode_facture_classee_par_energie = value; }
        public bool methode_facture_chauffage { get => _methode_facture_chauffage; set => _methode_facture_chauffage = value; }
        public bool methode_facture_ecs { get => _methode_facture_ecs; set => _methode_facture_ecs = value; }
        public bool methode_facture_clim { get => _methode_facture_clim; set => _methode_facture_clim = value; }
        public bool Mode_reco { get => _Mode_reco; set => _Mode_reco = value; }
        public int V_Altitude { get => _V_Altitude; set => _V_Altitude = value; }
        public bool mode_DPE_plus_actif { get => _mode_DPE_plus_actif; set => _mode_DPE_plus_actif = value; }
        public bool mode_DPE_plus_3CLModifiee { get => _mode_DPE_plus_3CLModifiee; set => _mode_DPE_plus_3CLModifiee = value; }
        public string Txt_Cmb_jours_absence_ete { get => _Txt_Cmb_jours_absence_ete; set => _Txt_Cmb_jours_absence_ete = value; }
        public string Txt_Cmb_jours_absence_hivers { get => _Txt_Cmb_jours_absence_hivers; set => _Txt_Cmb_jours_absence_hivers = value; }
        public string Txt_Cmb_Chauffage_dpe_plus { get => _Txt_Cmb_Chauffage_dpe_plus; set => _Txt_Cmb_Chauffage_dpe_plus = value; }
        public string Txt_Cmb_ECS_dpe_plus { get => _Txt_Cmb_ECS_dpe_plus; set => _Txt_Cmb_ECS_dpe_plus = value; }
        public string Txt_Cmb_Clim_dpe_plus { get => _Txt_Cmb_Clim_dpe_plus; set => _Txt_Cmb_Clim_dpe_plus = value; }
        public string Txt_Cmb_T_confort { get => _Txt_Cmb_T_confort; set => _Txt_Cmb_T_confort = value; }
        public string Txt_Cmb_T_reduit { get => _Txt_Cmb_T_reduit; set => _Txt_Cmb_T_reduit = value; }
        public string Txt_Cmb_nb_heure_reduit { get => _Txt_Cmb_nb_heure_reduit; set => _Txt_Cmb_nb_heure_reduit = value; }
        public string Txt_Cmb_Nb_occupant { get => _Txt_Cmb_Nb_occupant; set => _Txt_Cmb_Nb_occupant = value; }
        public string Txt_Cmb_equipement_ecs { get => _Txt_Cmb_equipement_ecs; set => _Txt_Cmb_equipement_ecs = value; }
        public string Txt_Cmb_T_clim { get => _Txt_Cmb_T_clim; set => _Txt_Cmb_T_clim = value; }
        public string Txt_Cmb_exposition_bien_clim { get => _Txt_Cmb_exposition_bien_clim; set => _Txt_Cmb_exposition_bien_clim = value; }
    }
}
