/*
 * Holds one row of heating-related string values per C_DPE_Chauffage_I0 object, several of them
 * paired with an _ADEME counterpart, and keeps all rows in a static list owned by
 * Liste_DPE_Chauffage_I0. Rows go into the list returned by DPE_Chauffage_I0, which creates the
 * list on first read, while DPE_Chauffage_I0_SansCreation gives the raw field and may return null.
 * Retourner_valeur looks up a property by its name given as a string, but only the key is mapped.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class C_DPE_Chauffage_I0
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
        string _habitation;
        public string habitation
        {
            get => this._habitation;
            set => this._habitation = value;
        }
        string _inertie;
        public string inertie
        {
            get => this._inertie;
            set => this._inertie = value;
        }
        string _divise;
        public string divise
        {
            get => this._divise;
            set => this._divise = value;
        }
        string _regul_piece;
        public string regul_piece
        {
            get => this._regul_piece;
            set => this._regul_piece = value;
        }
        string _systeme;
        public string systeme
        {
            get => this._systeme;
            set => this._systeme = value;
        }
        string _absent;
        public string absent
        {
            get => this._absent;
            set => this._absent = value;
        }
        /// <summary>
        /// The _ADEME properties are stored apart from their unsuffixed partners; nothing here
        /// copies, derives or compares one from the other.
        /// </summary>
        string _absent_ADEME;
        public string absent_ADEME
        {
            get => this._absent_ADEME;
            set => this._absent_ADEME = value;
        }
        string _central;
        public string central
        {
            get => this._central;
            set => this._central = value;
        }       
        string _central_ADEME;
        public string central_ADEME
        {
            get => this._central_ADEME;
            set => this._central_ADEME = value;
        }
        string _central_avc_min_temp;
        public string central_avc_min_temp
        {
            get => this._central_avc_min_temp;
            set => this._central_avc_min_temp = value;
        }
        string _central_avc_min_temp_ADEME;
        public string central_avc_min_temp_ADEME
        {
            get => this._central_avc_min_temp_ADEME;
            set => this._central_avc_min_temp_ADEME = value;
        }

        string _central_avc_min_temp_par_piece;
        public string central_avc_min_temp_par_piece
        {
            get => this._central_avc_min_temp_par_piece;
            set => this._central_avc_min_temp_par_piece = value;
        }
        string _central_avc_min_temp_par_piece_ADEME;
        public string central_avc_min_temp_par_piece_ADEME
        {
            get => this._central_avc_min_temp_par_piece_ADEME;
            set => this._central_avc_min_temp_par_piece_ADEME = value;
        }
        //
        //   Fonction de récupération de la valeur d'un champ
        //
        public string Retourner_valeur(string Champ)
        {
            // Only "id_clef" is matched; any other name, including another property of this class
            // such as "inertie", and a null name, skips the switch and yields the string "false",
            // not null.
            switch (Champ)
            {
                case "id_clef": return this.id_clef;
            }
            return "false";
        }
    }
    class Liste_DPE_Chauffage_I0
    {
        public Liste_DPE_Chauffage_I0()
        {
        }
        /// <summary>
        /// Shared by all callers for the life of the program; it stays null until
        /// Creer_DPE_Chauffage_I0 or the DPE_Chauffage_I0 getter runs.
        /// </summary>
        static List<C_DPE_Chauffage_I0> _DPE_Chauffage_I0;
        

        public static void Creer_DPE_Chauffage_I0()
        {
            // The null check keeps rows already loaded: a second call leaves the existing list in
            // place.
            if (Liste_DPE_Chauffage_I0._DPE_Chauffage_I0 == null)
            {
                Liste_DPE_Chauffage_I0._DPE_Chauffage_I0 = new List<C_DPE_Chauffage_I0>();
            }
        }

        public static List<C_DPE_Chauffage_I0> DPE_Chauffage_I0
        {
            get
            {
                // This getter never returns null: even after the setter stores null, the next read
                // makes a new empty list.
                if (Liste_DPE_Chauffage_I0._DPE_Chauffage_I0 == null)
                {
                    Liste_DPE_Chauffage_I0.Creer_DPE_Chauffage_I0();
                }
                return Liste_DPE_Chauffage_I0._DPE_Chauffage_I0;
            }
            set => Liste_DPE_Chauffage_I0._DPE_Chauffage_I0 = value;
        }
        /// <summary>
        /// Reads the field without creating it, so it can tell whether the list exists yet; it
        /// returns null before any creation.
        /// </summary>
        public static List<C_DPE_Chauffage_I0> DPE_Chauffage_I0_SansCreation
        {
            get => Liste_DPE_Chauffage_I0._DPE_Chauffage_I0;
            set => Liste_DPE_Chauffage_I0._DPE_Chauffage_I0 = value;
        }
    }
}
