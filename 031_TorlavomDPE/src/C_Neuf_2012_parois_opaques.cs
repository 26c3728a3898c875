/*
 * Holds one record as eleven string properties, each stored in its own backing field with no
 * conversion or check, so a new instance has all of them null and any assigned text is returned
 * unchanged.
 */
using Torlavo.Ressources;

namespace Torlavo.mDPE
{
    class C_Neuf_2012_parois_opaques
    {
        //--------------------------------------------------
        //----------------- VARIABLES INTERNES 

        private string _nature;
        private string _name;
        private string _Is_Vegetalise;
        private string _systeme_constructif;
        private string _epaisseur_isolant;
        private string _resistance_thermique_isolant;
        private string _origine_donnee;
        private string _surface_totale;
        private string _U_paroi;
        private string _poids_relatif;
        private string _donnant;

        /// <summary>
        /// Leaves every field null; no constructor here takes initial values.
        /// </summary>
        public C_Neuf_2012_parois_opaques()
        {

        }

        public string nature
        {
            get { return this._nature; }

            set
            {
                this._nature = value;
            }
        }
        public string name
        {
            get { return this._name; }

            set
            {
                this._name = value;
            }
        }
        /// <summary>
        /// Is_Vegetalise is text rather than a bool, so code that tests it must compare strings,
        /// and any value can be stored, not just two.
        /// </summary>
        public string Is_Vegetalise
        {
            get { return this._Is_Vegetalise; }

            set
            {
                this._Is_Vegetalise = value;
            }
        }
        public string systeme_constructif
        {
            get { return this._systeme_constructif; }

            set
            {
                this._systeme_constructif = value;
            }
        }
        /// <summary>
        /// epaisseur_isolant and resistance_thermique_isolant are stored separately, and setting
        /// one never updates the other.
        /// </summary>
        public string epaisseur_isolant
        {
            get { return this._epaisseur_isolant; }

            set
            {
                this._epaisseur_isolant = value;
            }
        }
        public string resistance_thermique_isolant
        {
            get { return this._resistance_thermique_isolant; }

            set
            {
                this._resistance_thermique_isolant = value;
            }
        }
        public string origine_donnee
        {
            get { return this._origine_donnee; }

            set
            {
                this._origine_donnee = value;
            }
        }
        /// <summary>
        /// surface_totale, U_paroi and poids_relatif are strings, so they must be parsed before any
        /// arithmetic; their format is not checked on assignment, so a parse can fail on text that
        /// was accepted here.
        /// </summary>
        public string surface_totale
        {
            get { return this._surface_totale; }

            set
            {
                this._surface_totale = value;
            }
        }
        public string U_paroi
        {
            get { return this._U_paroi; }

            set
            {
                this._U_paroi = value;
            }
        }
        public string poids_relatif
        {
            get { return this._poids_relatif; }

            set
            {
                this._poids_relatif = value;
            }
        }
        public string donnant
        {
            get { return this._donnant; }

            set
            {
                this._donnant = value;
            }
        }



    }
}
