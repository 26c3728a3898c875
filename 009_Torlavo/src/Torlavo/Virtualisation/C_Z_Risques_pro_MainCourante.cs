/*
 * Holds one record as eight independent string values, each read and written through a property
 * that passes values straight to and from its private field with no checks or conversion,
 * alongside one static string shared by every instance.
 */
using Serilog;
using System.Data.SqlClient;
using System.Reflection.Emit;
using System.Security.AccessControl;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// A new instance starts with every field null, and nothing here requires any property to be
    /// set before another.
    /// </summary>
    internal class C_Z_Risques_pro_MainCourante
    {
        private string _ClefComposant;
        /// <summary>
        /// Kept as text, so no date format is parsed or enforced; whatever string a caller sets is
        /// returned unchanged.
        /// </summary>
        private string _DateMainCourante;
        private string _Demarche;
        private string _Personne;
        private string _Commentaire;
        private string _Qui;
        private string _Data_1;
        private string _Data_2;
        /// <summary>
        /// Public, static and not readonly, so any code can reassign it and every later reader sees
        /// the new value.
        /// </summary>
        public static string Table_Z_RisquesPro_MainCourante = "Z_RisquesPro_MainCourante";
        //1
        public string ClefComposant
        {
            get
            {
                return (_ClefComposant);
            }
            set
            {
                // Null and empty strings are stored as given; the same holds for every other
                // setter.
                _ClefComposant = value;
            }
        }
        //2
        public string DateMainCourante
        {
            get
            {
                return (_DateMainCourante);
            }
            set
            {
                _DateMainCourante = value;
            }
        }
        //3
        public string Demarche
        {
            get
            {
                return (_Demarche);
            }
            set
            {
                _Demarche = value;
            }
        }
        //4
        public string Personne
        {
            get
            {
                return (_Personne);
            }
            set
            {
                _Personne = value;
            }
        }
        //5
        public string Commentaire
        {
            get
            {
                return (_Commentaire);
            }
            set
            {
                _Commentaire = value;
            }
        }
        //6
        public string Qui
        {
            get
            {
                return (_Qui);
            }
            set
            {
                _Qui = value;
            }
        }
        //7
        public string Data_1
        {
            get
            {
                return (_Data_1);
            }
            set
            {
                _Data_1 = value;
            }
        }
        //8
        public string Data_2
        {
            get
            {
                return (_Data_2);
            }
            set
            {
                _Data_2 = value;
            }
        }
    }
}
