/*
 * Holds rows of heating distribution data as plain string properties and keeps them in one static
 * list shared across the program. Liste_DPE_Chauffage_Distribution owns that list: callers read it
 * through DPE_Chauffage_Distribution, which creates it on first use, or through
 * DPE_Chauffage_Distribution_SansCreation, which may return null. No value is parsed or checked
 * here, so each property stays null until a caller sets it.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class C_DPE_Chauffage_Distribution
    {
        private string _id_clef;
        public string id_clef
        {
            get => this._id_clef;
            set => this._id_clef = value;
        }
        string _id_donnee;
        public string id_donnee
        {
            get => this._id_donnee;
            set => this._id_donnee = value;
        }
        string _id_antecedant;
        public string id_antecedant
        {
            get => this._id_antecedant;
            set => this._id_antecedant = value;
        }
        string _nom_donnee;
        public string nom_donnee
        {
            get => this._nom_donnee;
            set => this._nom_donnee = value;
        }
        string _Non_Isole;
        public string Non_Isole
        {
            get => this._Non_Isole;
            set => this._Non_Isole = value;
        }
        string _Isole;
        public string Isole
        {
            get => this._Isole;
            set => this._Isole = value;
        }



    }
    class Liste_DPE_Chauffage_Distribution
    {
        public Liste_DPE_Chauffage_Distribution()
        {
        }
        /// <summary>
        /// Single list shared by every caller; instances of this class carry no state, so the empty
        /// constructor has no effect on it.
        /// </summary>
        static List<C_DPE_Chauffage_Distribution> _DPE_Chauffage_Distribution;

       
        /// <summary>
        /// Creates the list only when none exists, so calling it twice keeps the rows already
        /// added.
        /// </summary>
        public static void Creer_DPE_Chauffage_Distribution()
        {
            if (Liste_DPE_Chauffage_Distribution._DPE_Chauffage_Distribution == null)
            {
                Liste_DPE_Chauffage_Distribution._DPE_Chauffage_Distribution = new List<C_DPE_Chauffage_Distribution>();
            }
        }
        
        public static List<C_DPE_Chauffage_Distribution> DPE_Chauffage_Distribution
        {
            get
            {
                if (Liste_DPE_Chauffage_Distribution._DPE_Chauffage_Distribution == null)
                {
                    Liste_DPE_Chauffage_Distribution.Creer_DPE_Chauffage_Distribution();
                }
                return Liste_DPE_Chauffage_Distribution._DPE_Chauffage_Distribution;
            }
            // Replaces the shared list for all callers; assigning null makes the next get create a
            // fresh empty list.
            set => Liste_DPE_Chauffage_Distribution._DPE_Chauffage_Distribution = value;
        }
        public static List<C_DPE_Chauffage_Distribution> DPE_Chauffage_Distribution_SansCreation
        {
            get => Liste_DPE_Chauffage_Distribution._DPE_Chauffage_Distribution;
            set => Liste_DPE_Chauffage_Distribution._DPE_Chauffage_Distribution = value;
        }

    }
}
