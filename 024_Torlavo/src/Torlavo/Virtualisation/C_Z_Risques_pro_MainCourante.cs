/*
 * Holds one record as eight string properties, each a plain get/set over its own backing field,
 * with a static table name computed once when the class is first initialised.
 */
using Torlavo.Outils;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    internal class C_Z_Risques_pro_MainCourante
    {
        #region "CONSTANTES"
        /// <summary>
        /// The name comes from OutilsEncodage.ReverseXOR at type initialisation rather than from a
        /// literal, and, being static and not readonly, it can be reassigned by any caller.
        /// </summary>
        public static string Table_Z_RisquesPro_MainCourante = OutilsEncodage.ReverseXOR(482862);
        #endregion

        #region "VALEURS INTERNES"
        private string _ClefComposant;
        /// <summary>
        /// The date is kept as text, so no format or range is checked here.
        /// </summary>
        private string _DateMainCourante;
        private string _Demarche;
        private string _Personne;
        private string _Commentaire;
        private string _Qui;
        private string _Data_1;
        private string _Data_2;
        #endregion

        #region "ACCESSEURS"
        /// <summary>
        /// No property validates its value, so each accepts null, empty or any text unchanged.
        /// </summary>
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string DateMainCourante { get => _DateMainCourante; set => _DateMainCourante = value; }
        public string Demarche { get => _Demarche; set => _Demarche = value; }
        public string Personne { get => _Personne; set => _Personne = value; }
        public string Commentaire { get => _Commentaire; set => _Commentaire = value; }
        public string Qui { get => _Qui; set => _Qui = value; }
        public string Data_1 { get => _Data_1; set => _Data_1 = value; }
        public string Data_2 { get => _Data_2; set => _Data_2 = value; }
        #endregion
    }
}
