/*
 * Holds one heating or cooling network row as plain strings, and offers a static sort that orders
 * a list of such rows by CP, then by Localisation. Each property reads and writes its own backing
 * field with no checks, so any value, null included, is kept exactly as given. The sort does not
 * reorder the list in place; it replaces the caller's list reference with a new list.
 */
using System.Collections.Generic;
using System.Linq;
using System.Data;


namespace Torlavo.mDPE
{
    class C_DPE_Reseau_Chaleur
    {
        //--------------------------------------------------
        //----------------- VARIABLES INTERNES 

        private string _id;
        private string _id_donnee;
        private string _CP;
        private string _Localisation;
        private string _Nom;
        private string _Chaleur_Froid;
        private string _valeur_donnee;
        private string _para1;
        private string _para2;
        private string _nom_donnee;
        private string _Champ1;

        /// <summary>
        /// Sets nothing, so every field stays null until its property is assigned.
        /// </summary>
        public C_DPE_Reseau_Chaleur()
        {
        }

        public string id
        {
            get { return this._id; }

            set
            {
                this._id = value;
            }
        }
        public string id_donnee
        {
            get { return this._id_donnee; }

            set
            {
                this._id_donnee = value;
            }
        }
        public string CP
        {
            get { return this._CP; }

            set
            {
                this._CP = value;
            }
        }
        public string Localisation
        {
            get { return this._Localisation; }

            set
            {
                this._Localisation = value;
            }
        }
        public string Nom
        {
            get { return this._Nom; }

            set
            {
                this._Nom = value;
            }
        }
        public string Chaleur_Froid
        {
            get { return this._Chaleur_Froid; }

            set
            {
                this._Chaleur_Froid = value;
            }
        }
        public string valeur_donnee
        {
            get { return this._valeur_donnee; }

            set
            {
                this._valeur_donnee = value;
            }
        }
        public string para1
        {
            get { return this._para1; }

            set
            {
                this._para1 = value;
            }
        }
        public string para2
        {
            get { return this._para2; }

            set
            {
                this._para2 = value;
            }
        }
        public string nom_donnee
        {
            get { return this._nom_donnee; }

            set
            {
                this._nom_donnee = value;
            }
        }
        public string Champ1
        {
            get { return this._Champ1; }

            set
            {
                this._Champ1 = value;
            }
        }

        public string NomAffiche()
        {
            return "";
        }
        /// <summary>
        /// Builds a new list ordered by CP and, among equal CP values, by Localisation, then points
        /// the caller's variable at it; any other reference to the old list still sees the old
        /// order. Both keys compare as text, so a CP of "10000" comes before "9000", and null keys
        /// come first.
        /// </summary>
        public static void Trier_CP_Localisation(ref List<C_DPE_Reseau_Chaleur> _liste)
        {
            List<C_DPE_Reseau_Chaleur> tempo = _liste.OrderBy(a => a.CP).ThenBy(a => a.Localisation).ToList<C_DPE_Reseau_Chaleur>();

            _liste = tempo;
        }

    }
}
