/*
 * Holds one record as a flat set of string properties, filled through the parameterless
 * constructor and the setters. Nothing here parses, validates or links the values to each other,
 * and every property is null until it is assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_SRU_Reperage
    {
        #region Public Methodes (None)
        #endregion Public Methodes
        #region Private Membres
        private string _ClefComposant;
        private string _Data_1;
        private string _Data_1_Titre;
        private string _Data_2;
        private string _Data_3;
        private string _Data_4;
        private string _Data_5;
        private string _Data_6;
        private string _Data_7;
        private string _Data_8;
        private string _Data_9;
        private string _Photo;
        private string _Travaux;
        private string _Chiffrage;
        private string _XML;
        private string _Urgence;
        private string _Localisation;
        private string _NonVisible;
        #endregion Private Membres
        #region Constructeur
        public C_Z_SRU_Reperage()
        {
        }
        public C_Z_SRU_Reperage(C_Z_SRU_Reperage element)
        {
        }
        #endregion Constructeur
        #region Accesseurs
        public string ClefComposant { get; set; }
        /// <summary>
        /// Data_1 to Data_9 are independent text slots, and this class enforces no order, type or
        /// required value among them.
        /// </summary>
        public string Data_1 { get; set; }
        public string Data_1_Titre { get; set; }
        public string Data_2 { get; set; }
        public string Data_3 { get; set; }
        public string Data_4 { get; set; }
        public string Data_5 { get; set; }
        public string Data_6 { get; set; }
        public string Data_7 { get; set; }
        public string Data_8 { get; set; }
        public string Data_9 { get; set; }
        public string Photo { get; set; }
        public string Travaux { get; set; }
        /// <summary>
        /// Chiffrage, Urgence and NonVisible are stored as raw text, so any numeric or flag meaning
        /// is left to the code that reads them, and comparisons on them are string comparisons.
        /// </summary>
        public string Chiffrage { get; set; }
        /// <summary>
        /// Only the text is kept here, with no XML parsing or well-formedness check.
        /// </summary>
        public string XML { get; set; }
        public string Urgence { get; set; }
        public string Localisation { get; set; }
        public string NonVisible { get; set; }
        #endregion Accesseurs
    }
}
