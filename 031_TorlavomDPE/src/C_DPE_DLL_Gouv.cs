/*
 * Declares plain data holders used around pricing and consumption calculations: a recommendation
 * record, two tariff records, a record that ties an installation to a generator through their keys
 * and numbers, and a record of seven Cch_ results. The two tariff records carry the same fields,
 * once mostly as text and once mostly as numbers. None of these types computes anything. Every
 * property stores and returns exactly what the caller sets, with no parsing, range check or
 * conversion. Callers therefore own all validation and must fill values before reading them,
 * because unset strings read as null, doubles as 0 and bools as false.
 */
namespace Torlavo.mDPE
{
    /// <summary>
    /// Record for one recommendation entry. All seven properties are strings, so any numeric or XML
    /// content stays unparsed here, and whoever reads XML or standard_dpe has to interpret it.
    /// </summary>
    class C_listes_des_recommandations_possibles
    {

        private string _Elements;
        public string Elements
        {
            get
            {
                return this._Elements;
            }
            set
            {
                this._Elements = value;
            }

        }

        private string _Resumer;
        public string Resumer
        {
            get
            {
                return this._Resumer;
            }
            set
            {
                this._Resumer = value;
            }

        }


        private string _Descriptions;
        public string Descriptions
        {
            get
            {
                return this._Descriptions;
            }
            set
            {
                this._Descriptions = value;
            }

        }

        private string _Clef_Composant;
        public string Clef_Composant
        {
            get
            {
                return this._Clef_Composant;
            }
            set
            {
                this._Clef_Composant = value;
            }

        }


        /// <summary>
        /// Stored as raw text. Nothing here checks that it is well-formed, so an empty, null or
        /// broken value passes through unchanged.
        /// </summary>
        private string _XML;
        public string XML
        {
            get
            {
                return this._XML;
            }
            set
            {
                this._XML = value;
            }

        }

        /// <summary>
        /// Kept as a string, so identifiers compare as text: "7" and "07" are different values.
        /// </summary>
        private string _id_reco;
        public string id_reco
        {
            get
            {
                return this._id_reco;
            }
            set
            {
                this._id_reco = value;
            }

        }

        private string _standard_dpe;
        public string standard_dpe
        {
            get
            {
                return this._standard_dpe;
            }
            set
            {
                this._standard_dpe = value;
            }

        }

    }



    #region "E3C1 et E3C3: Abonnements et tarifs"
    /// <summary>
    /// Mixes four double auto-properties with five string Tarif_ properties and a bool flag. The
    /// Tarif_ values are text, so any arithmetic on a price such as "0.18" needs it converted
    /// first. The class itself performs no such conversion and never relates the text fields to the
    /// doubles.
    /// </summary>
    class C_Calcul_Abonnement_Tarifs
    {
        // Scénarios possibles pour le calcul des Abonnements et tarifs. 
        // 1) Donné partout 
        // 2) Partie variable Donné, Abonnement fixe: Calcul du tarif énergie à partir du ratio (Consommation énergie / Consommation Gouvernement)

        #region "Propriétées"
        // The figures of C_Constantes_DPE.Calculer_Prix_energie: subscription (€/year), price of
        // the energy (€/kWh), of the off-peak energy, and the off-peak share.
        public double Abonnement { get; set; }
        public double Energie { get; set; }
        public double Energie_hc { get; set; }
        /// <summary>
        /// Nothing here keeps this share within any range, so a value above 1 or below 0 is stored
        /// as given.
        /// </summary>
        public double Ration_Heure_Creuse_Base { get; set; }

        private string _Tarif_Conso_HPleine;
        public string Tarif_Conso_HPleine
        {
            get
            {
                return this._Tarif_Conso_HPleine;
            }
            set
            {
                this._Tarif_Conso_HPleine = value;
            }

        }

        private string _Tarif_Conso_HClose;
        public string Tarif_Conso_HClose
        {
            get
            {
                return this._Tarif_Conso_HClose;
            }
            set
            {
                this._Tarif_Conso_HClose = value;
            }

        }


        private string _Tarif_Conso_Clim;
        public string Tarif_Conso_Clim
        {
            get
            {
                return this._Tarif_Conso_Clim;
            }
            set
            {
                this._Tarif_Conso_Clim = value;
            }

        }

        private string _Tarif_Abonnement;
        public string Tarif_Abonnement
        {
            get
            {
                return this._Tarif_Abonnement;
            }
            set
            {
                this._Tarif_Abonnement = value;
            }

        }

        private string _Tarif_Abonnement_ADEME;
        public string Tarif_Abonnement_ADEME
        {
            get
            {
                return this._Tarif_Abonnement_ADEME;
            }
            set
            {
                this._Tarif_Abonnement_ADEME = value;
            }

        }

        /// <summary>
        /// Defaults to false when not set. The class never reads this flag, so the Tarif_ text
        /// fields are stored the same way whatever its value.
        /// </summary>
        private bool _Tarif_Abonnement_variable;
        public bool Tarif_Abonnement_variable
        {
            get
            {
                return this._Tarif_Abonnement_variable;
            }
            set
            {
                this._Tarif_Abonnement_variable = value;
            }

        }

        #endregion "Propriétées"


    }

    /// <summary>
    /// Carries the same Tarif_ names as C_Calcul_Abonnement_Tarifs, but here the four consumption
    /// and subscription prices are doubles and can feed arithmetic directly. Tarif_Abonnement_ADEME
    /// stays a string and Tarif_Abonnement_variable stays a bool. This class has no Abonnement,
    /// Energie, Energie_hc or Ration_Heure_Creuse_Base. The two classes share no code or
    /// conversion, so moving a value from the text class to this one is the caller's job.
    /// </summary>
    class C_Calcul_Abonnement_Tarifs_double
    {
        // Scénarios possibles pour le calcul des Abonnements et tarifs. 
        // 1) Donné partout 
        // 2) Partie variable Donné, Abonnement fixe: Calcul du tarif énergie à partir du ratio (Consommation énergie / Consommation Gouvernement)

        #region "Propriétées"
        private double _Tarif_Conso_HPleine;
        /// <summary>
        /// An unset price reads as 0, which cannot be told apart from a price deliberately set to
        /// 0.
        /// </summary>
        public double Tarif_Conso_HPleine
        {
            get
            {
                return this._Tarif_Conso_HPleine;
            }
            set
            {
                this._Tarif_Conso_HPleine = value;
            }

        }

        private double _Tarif_Conso_HClose;
        public double Tarif_Conso_HClose
        {
            get
            {
                return this._Tarif_Conso_HClose;
            }
            set
            {
                this._Tarif_Conso_HClose = value;
            }

        }


        private double _Tarif_Conso_Clim;
        public double Tarif_Conso_Clim
        {
            get
            {
                return this._Tarif_Conso_Clim;
            }
            set
            {
                this._Tarif_Conso_Clim = value;
            }

        }

        private double _Tarif_Abonnement;
        public double Tarif_Abonnement
        {
            get
            {
                return this._Tarif_Abonnement;
            }
            set
            {
                this._Tarif_Abonnement = value;
            }

        }

        /// <summary>
        /// This is the only text tariff field in this otherwise numeric class, so it still needs
        /// converting before any arithmetic.
        /// </summary>
        private string _Tarif_Abonnement_ADEME;
        public string Tarif_Abonnement_ADEME
        {
            get
            {
                return this._Tarif_Abonnement_ADEME;
            }
            set
            {
                this._Tarif_Abonnement_ADEME = value;
            }

        }

        private bool _Tarif_Abonnement_variable;
        public bool Tarif_Abonnement_variable
        {
            get
            {
                return this._Tarif_Abonnement_variable;
            }
            set
            {
                this._Tarif_Abonnement_variable = value;
            }

        }

        #endregion "Propriétées"


    }



    #endregion "Abonnements et tarifs"


    #region "Calcul à partir des clefs, depuis la Base Access gouvernementale"
    /// <summary>
    /// Pairs one installation with one generator through five string fields: an id, a Clef and a
    /// gouv_no for the installation, and a Clef and a gouv_no for the generator. Several generators
    /// of one installation would each need their own instance that repeats the installation fields.
    /// Nothing here links instances together or rejects duplicates.
    /// </summary>
    class C_Calcul_DPE_DLL_Gouv_Liste_generateurs
    {

        #region "Propriétées"

        private string _installation_id;
        public string installation_id
        {
            get
            {
                return this._installation_id;
            }
            set
            {
                this._installation_id = value;
            }

        }

        private string _installation_Clef;
        public string installation_Clef
        {
            get
            {
                return this._installation_Clef;
            }
            set
            {
                this._installation_Clef = value;
            }

        }

        private string _installation_gouv_no;
        public string installation_gouv_no
        {
            get
            {
                return this._installation_gouv_no;
            }
            set
            {
                this._installation_gouv_no = value;
            }

        }

        /// <summary>
        /// Compared as plain text, with no trimming or case folding here, so "A1" and "a1 " count
        /// as different keys.
        /// </summary>
        private string _generateur_Clef;
        public string generateur_Clef
        {
            get
            {
                return this._generateur_Clef;
            }
            set
            {
                this._generateur_Clef = value;
            }

        }

        private string _generateur_gouv_no;
        public string generateur_gouv_no
        {
            get
            {
                return this._generateur_gouv_no;
            }
            set
            {
                this._generateur_gouv_no = value;
            }

        }


        #endregion "Propriétées"
    }

    /// <summary>
    /// Holds seven Cch_ double results, each 0 until set. The class offers no total, so a sum has
    /// to be built by the caller. For example, Cch_gaz 1200 plus Cch_electricite 300 gives 1500,
    /// and any field left unset simply adds 0.
    /// </summary>
    class C_Calcul_DPE_DLL_Gouv_Resultat
    {
        #region "Propriétées"
        private double _Cch_solaire;
        public double Cch_solaire
        {
            get
            {
                return this._Cch_solaire;
            }
            set
            {
                this._Cch_solaire = value;
            }

        }


        /// <summary>
        /// Stored independently of Cch_electricite. Setting one never changes the other, and the
        /// class does not combine them.
        /// </summary>
        private double _Cch_appoint_elec;
        public double Cch_appoint_elec
        {
            get
            {
                return this._Cch_appoint_elec;
            }
            set
            {
                this._Cch_appoint_elec = value;
            }

        }


        private double _Cch_bois;
        public double Cch_bois
        {
            get
            {
                return this._Cch_bois;
            }
            set
            {
                this._Cch_bois = value;
            }

        }



        private double _Cch_electricite;
        public double Cch_electricite
        {
            get
            {
                return this._Cch_electricite;
            }
            set
            {
                this._Cch_electricite = value;
            }

        }

        private double _Cch_fioul;
        public double Cch_fioul
        {
            get
            {
                return this._Cch_fioul;
            }
            set
            {
                this._Cch_fioul = value;
            }

        }



        private double _Cch_gaz;
        public double Cch_gaz
        {
            get
            {
                return this._Cch_gaz;
            }
            set
            {
                this._Cch_gaz = value;
            }

        }


        private double _Cch_RCU;
        public double Cch_RCU
        {
            get
            {
                return this._Cch_RCU;
            }
            set
            {
                this._Cch_RCU = value;
            }

        }


        #endregion  "Propriétées"
    }


    #endregion "Calcul à partir des clefs, depuis la Base Access gouvernementale"
}
