using System;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Holds the version and publication details of the running software. Every property is a plain
    /// field store, and nothing here checks or parses the values.
    /// </summary>
    public class C_Variables_version
    {
        #region Variables Privées

        private double _Version;        // Version de kompasocket plus le numéro de livraison en 5ème Digit
        private string _Logiciel;       // Nom du logiciel
        private string _CodeLogiciel = "WCCG";   // Code court du logiciel
        private string _Date_Publication;
        private string _NomEXE;

        // Website
        private bool _ModeServeurWeb = true;
        #endregion

        #region propriétés Public 
        /// <summary>
        /// Kept as a double, so a version with a fifth digit may not hold its decimal part exactly.
        /// Compare versions with that in mind.
        /// </summary>
        public double Version
        {
            get
            {
                return _Version;
            }
            set
            {
                _Version = value;
            }
        }
        public string CodeLogiciel
        {
            get
            {
                return _CodeLogiciel;
            }
            set
            {
                _CodeLogiciel = value;
            }
        }
        public string Logiciel
        {
            get
            {
                return _Logiciel;
            }
            set
            {
                _Logiciel = value;
            }
        }
        /// <summary>
        /// Stored as free text. No date format is enforced here.
        /// </summary>
        public string Date_Publication
        {
            get
            {
                return _Date_Publication;
            }
            set
            {
                _Date_Publication = value;
            }
        }
        public string NomEXE
        {
            get
            {
                return _NomEXE;
            }
            set
            {
                _NomEXE = value;
            }
        }
        public bool ModeServeurWeb
        {
            set
            {
                _ModeServeurWeb = value;
            }
            get
            {
                return _ModeServeurWeb;
            }
        }
        #endregion
    }
}
