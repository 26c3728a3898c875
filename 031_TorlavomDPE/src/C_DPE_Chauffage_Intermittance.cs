/*
 * Stores heating intermittence data as string rows carrying ids, a name and a value, and keeps
 * them in a static list held by Liste_DPE_Chauffage_Intermittance. id_antecedent is stored as
 * given; nothing here resolves or checks it. The DPE_Chauffage_Intermittance getter builds the
 * list on first access, while the _SansCreation property reads and writes the same field without
 * creating it.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class C_DPE_Chauffage_Intermittance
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
        string _id_antecedent;
        public string id_antecedent
        {
            get => this._id_antecedent;
            set => this._id_antecedent = value;
        }
        string _nom_donnee;
        public string nom_donnee
        {
            get => this._nom_donnee;
            set => this._nom_donnee = value;
        }
        /// <summary>
        /// The value is kept as text; any numeric use needs conversion by the caller.
        /// </summary>
        string _valeur_donnee;
        public string valeur_donnee
        {
            get => this._valeur_donnee;
            set => this._valeur_donnee = value;
        }


    }
    class Liste_DPE_Chauffage_Intermittance
    {
        public Liste_DPE_Chauffage_Intermittance()
        {
        }
        /// <summary>
        /// One list for the whole program, not per instance; rows with the same id_clef are all
        /// accepted.
        /// </summary>
        static List<C_DPE_Chauffage_Intermittance> _DPE_Chauffage_Intermittance;
       
        public static void Creer_DPE_Chauffage_Intermittance()
        {
            if (Liste_DPE_Chauffage_Intermittance._DPE_Chauffage_Intermittance == null)
            {
                Liste_DPE_Chauffage_Intermittance._DPE_Chauffage_Intermittance = new List<C_DPE_Chauffage_Intermittance>();
            }
        }
        
        public static List<C_DPE_Chauffage_Intermittance> DPE_Chauffage_Intermittance
        {
            get
            {
                if (Liste_DPE_Chauffage_Intermittance._DPE_Chauffage_Intermittance == null)
                {
                    Liste_DPE_Chauffage_Intermittance.Creer_DPE_Chauffage_Intermittance();
                }
                return Liste_DPE_Chauffage_Intermittance._DPE_Chauffage_Intermittance;
            }
            // Storing a list here shares that same object with every later reader rather than
            // copying its rows.
            set => Liste_DPE_Chauffage_Intermittance._DPE_Chauffage_Intermittance = value;
        }
        public static List<C_DPE_Chauffage_Intermittance> DPE_Chauffage_Intermittance_SansCreation
        {
            get => Liste_DPE_Chauffage_Intermittance._DPE_Chauffage_Intermittance;
            set => Liste_DPE_Chauffage_Intermittance._DPE_Chauffage_Intermittance = value;
        }




    }
}
