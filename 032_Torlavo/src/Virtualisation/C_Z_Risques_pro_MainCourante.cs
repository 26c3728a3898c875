/*
 * Holds one record as eight strings, each kept in a private field and exposed through a read/write
 * property, plus one static string shared by every instance.
 */
namespace Torlavo.Virtualisation
{
    class C_Z_Risques_pro_MainCourante
    {
        string _ClefComposant;
        /// <summary>
        /// The date is kept as plain text, and the class neither parses nor checks its format, so
        /// any string passes through unchanged.
        /// </summary>
        string _DateMainCourante;
        string _Demarche;
        string _Personne;
        string _Commentaire;
        string _Qui;
        string _Data_1;
        string _Data_2;
        /// <summary>
        /// Being static, this holds one value for the whole program rather than one per record, and
        /// nothing in this class reads or assigns it.
        /// </summary>
        public static string Table_Z_RisquesPro_MainCourante;

        /// <summary>
        /// Every property here passes straight through: the setter stores the value as given, null
        /// or empty included, and an unset property reads as null.
        /// </summary>
        public string ClefComposant
        {
            get
            {
                return _ClefComposant;
            }
            set
            {
                _ClefComposant = value;
            }
        }
        public string DateMainCourante
        {
            get
            {
                return _DateMainCourante;
            }
            set
            {
                _DateMainCourante = value;
            }
        }
        public string Demarche
        {
            get
            {
                return _Demarche;
            }
            set
            {
                _Demarche = value;
            }
        }

        public string Personne
        {
            get
            {
                return _Personne;
            }
            set
            {
                _Personne = value;
            }
        }
        public string Commentaire
        {
            get
            {
                return _Commentaire;
            }
            set
            {
                _Commentaire = value;
            }
        }
        public string Qui
        {
            get
            {
                return _Qui;
            }
            set
            {
                _Qui = value;
            }
        }
        public string Data_1
        {
            get
            {
                return _Data_1;
            }
            set
            {
                _Data_1 = value;
            }
        }
        public string Data_2
        {
            get
            {
                return _Data_2;
            }
            set
            {
                _Data_2 = value;
            }
        }
    }
}
