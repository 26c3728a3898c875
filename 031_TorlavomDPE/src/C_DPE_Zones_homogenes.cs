/*
 * Carries the data of one zone: its Lot, descriptions for each building element, surfaces,
 * Poderation_ fields, consumption results, classes, identifiers and tariff text. It performs no
 * calculation. Each property stores and returns the value set, with no check. Most measures are
 * strings, while Surface_calculee, Conso_Energie and Conso_CO2 are doubles, so callers move
 * between the text and numeric forms themselves. Unset strings read as null and unset doubles as
 * 0, which matters whenever a caller parses or sums these fields across zones.
 */
namespace Torlavo.mDPE
{
    /// <summary>
    /// Each instance stands alone. The class keeps no list of zones and no reference to other
    /// instances, so totals over several zones must be built outside it.
    /// </summary>
    class C_DPE_Zones_homogenes
    {
        private string _Lot;
        public string Lot

        {
            get
            {
                return this._Lot;
            }
            set
            {
                this._Lot = value;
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



        /// <summary>
        /// Held as text next to the numeric Surface_calculee. Setting one never updates the other,
        /// so they can disagree; for example, Surface can be "120" while Surface_calculee is still
        /// 0.
        /// </summary>
        private string _Surface;
        public string Surface
        {
            get
            {
                return this._Surface;
            }
            set
            {
                this._Surface = value;
            }

        }

        private double _Surface_calculee;
        public double Surface_calculee
        {
            get
            {
                return this._Surface_calculee;
            }
            set
            {
                this._Surface_calculee = value;
            }

        }

        private string _ref_ext;
        public string ref_ext
        {
            get
            {
                return this._ref_ext;
            }
            set
            {
                this._ref_ext = value;
            }

        }

        /// <summary>
        /// The four fenetre surfaces N, E, O and S are separate strings. No window total is stored
        /// here, so a total means parsing and adding them; for example, "3", "2", "2" and "5" give
        /// 12.
        /// </summary>
        private string _Surface_fenetre_N;
        public string Surface_fenetre_N
        {
            get
            {
                return this._Surface_fenetre_N;
            }
            set
            {
                this._Surface_fenetre_N = value;
            }

        }

        private string _Surface_fenetre_E;
        public string Surface_fenetre_E
        {
            get
            {
                return this._Surface_fenetre_E;
            }
            set
            {
                this._Surface_fenetre_E = value;
            }

        }

        private string _Surface_fenetre_O;
        public string Surface_fenetre_O
        {
            get
            {
                return this._Surface_fenetre_O;
            }
            set
            {
                this._Surface_fenetre_O = value;
            }

        }

        private string _Surface_fenetre_S;
        public string Surface_fenetre_S
        {
            get
            {
                return this._Surface_fenetre_S;
            }
            set
            {
                this._Surface_fenetre_S = value;
            }

        }

        /// <summary>
        /// Like the other surfaces, this is text, so it may hold an empty string or null, and
        /// neither parses as a number.
        /// </summary>
        private string _Surface_plancher;
        public string Surface_plancher
        {
            get
            {
                return this._Surface_plancher;
            }
            set
            {
                this._Surface_plancher = value;
            }

        }

        private string _Surface_plafond;
        public string Surface_plafond
        {
            get
            {
                return this._Surface_plafond;
            }
            set
            {
                this._Surface_plafond = value;
            }

        }

        private string _Surface_murs;
        public string Surface_murs
        {
            get
            {
                return this._Surface_murs;
            }
            set
            {
                this._Surface_murs = value;
            }

        }


        /// <summary>
        /// The Descriptions_ fields for murs, plafond, plancher, menuiseries, chauffage, ecs and
        /// clim are free text, kept apart from the general Descriptions field. Nothing links them
        /// to the matching Surface_ values.
        /// </summary>
        private string _Descriptions_murs;
        public string Descriptions_murs
        {
            get
            {
                return this._Descriptions_murs;
            }
            set
            {
                this._Descriptions_murs = value;
            }

        }

        private string _Descriptions_plafond;
        public string Descriptions_plafond
        {
            get
            {
                return this._Descriptions_plafond;
            }
            set
            {
                this._Descriptions_plafond = value;
            }

        }

        private string _Descriptions_plancher;
        public string Descriptions_plancher
        {
            get
            {
                return this._Descriptions_plancher;
            }
            set
            {
                this._Descriptions_plancher = value;
            }

        }

        private string _Descriptions_menuiseries;
        public string Descriptions_menuiseries
        {
            get
            {
                return this._Descriptions_menuiseries;
            }
            set
            {
                this._Descriptions_menuiseries = value;
            }

        }

        private string _Descriptions_chauffage;
        public string Descriptions_chauffage
        {
            get
            {
                return this._Descriptions_chauffage;
            }
            set
            {
                this._Descriptions_chauffage = value;
            }

        }

        private string _Descriptions_ecs;
        public string Descriptions_ecs
        {
            get
            {
                return this._Descriptions_ecs;
            }
            set
            {
                this._Descriptions_ecs = value;
            }

        }

        private string _Descriptions_clim;
        public string Descriptions_clim
        {
            get
            {
                return this._Descriptions_clim;
            }
            set
            {
                this._Descriptions_clim = value;
            }

        }

        /// <summary>
        /// The Poderation_ values are strings like the surfaces. Poderation_XML is stored beside
        /// them without parsing, so the class does not keep it consistent with the four other
        /// Poderation_ fields.
        /// </summary>
        private string _Poderation_Chauffage;
        public string Poderation_Chauffage
        {
            get
            {
                return this._Poderation_Chauffage;
            }
            set
            {
                this._Poderation_Chauffage = value;
            }

        }

        private string _Poderation_ECS;
        public string Poderation_ECS
        {
            get
            {
                return this._Poderation_ECS;
            }
            set
            {
                this._Poderation_ECS = value;
            }

        }

        private string _Poderation_Surface;
        public string Poderation_Surface
        {
            get
            {
                return this._Poderation_Surface;
            }
            set
            {
                this._Poderation_Surface = value;
            }

        }

        /// <summary>
        /// Held as text even though it names a count, so "3" and "03" are distinct strings until
        /// converted.
        /// </summary>
        private string _Poderation_Nb_appartement;
        public string Poderation_Nb_appartement
        {
            get
            {
                return this._Poderation_Nb_appartement;
            }
            set
            {
                this._Poderation_Nb_appartement = value;
            }

        }

        private string _Poderation_XML;
        public string Poderation_XML
        {
            get
            {
                return this._Poderation_XML;
            }
            set
            {
                this._Poderation_XML = value;
            }

        }

        /// <summary>
        /// Numeric results default to 0, so a zone whose consumption was never set cannot be told
        /// apart from one with a real 0.
        /// </summary>
        private double _Conso_Energie;
        public double Conso_Energie
        {
            get
            {
                return this._Conso_Energie;
            }
            set
            {
                this._Conso_Energie = value;
            }

        }

        private double _Conso_CO2;
        public double Conso_CO2
        {
            get
            {
                return this._Conso_CO2;
            }
            set
            {
                this._Conso_CO2 = value;
            }

        }

        /// <summary>
        /// A plain string key. The class neither checks it for uniqueness nor derives it from other
        /// fields.
        /// </summary>
        private string _Clef;
        public string Clef
        {
            get
            {
                return this._Clef;
            }
            set
            {
                this._Clef = value;
            }

        }

        /// <summary>
        /// Kept apart from Num_ADEME. The class never copies one into the other, so both can be set
        /// at once and each caller decides which to read.
        /// </summary>
        private string _Num_ADEME_temp;
        public string Num_ADEME_temp
        {
            get
            {
                return this._Num_ADEME_temp;
            }
            set
            {
                this._Num_ADEME_temp = value;
            }

        }

        private string _Num_ADEME;
        public string Num_ADEME
        {
            get
            {
                return this._Num_ADEME;
            }
            set
            {
                this._Num_ADEME = value;
            }

        }

        /// <summary>
        /// Stored exactly as given. The class does not check that it names an existing file or a
        /// valid path.
        /// </summary>
        private string _fichier_rapport;
        public string fichier_rapport
        {
            get
            {
                return this._fichier_rapport;
            }
            set
            {
                this._fichier_rapport = value;
            }

        }




        /// <summary>
        /// Held as text and not derived here from Conso_Energie or Conso_CO2. Changing a
        /// consumption leaves the class value as it was until a caller sets it again.
        /// </summary>
        private string _Classe_Energie;
        public string Classe_Energie
        {
            get
            {
                return this._Classe_Energie;
            }
            set
            {
                this._Classe_Energie = value;
            }

        }
        private string _Classe_CO2;
        public string Classe_CO2
        {
            get
            {
                return this._Classe_CO2;
            }
            set
            {
                this._Classe_CO2 = value;
            }

        }

        /// <summary>
        /// Stored as text and kept separate from Tarif_abonneemnt_individuel. The class never
        /// copies or compares them, so either may be set without the other.
        /// </summary>
        private string _Tarif_abonneemnt;
        public string Tarif_abonneemnt
        {
            get
            {
                return this._Tarif_abonneemnt;
            }
            set
            {
                this._Tarif_abonneemnt = value;
            }

        }
        private string _Tarif_abonneemnt_individuel;
        public string Tarif_abonneemnt_individuel
        {
            get
            {
                return this._Tarif_abonneemnt_individuel;
            }
            set
            {
                this._Tarif_abonneemnt_individuel = value;
            }

        }

    }
}
