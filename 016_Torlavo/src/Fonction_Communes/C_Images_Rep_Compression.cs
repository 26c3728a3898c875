using System.Drawing.Imaging;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Classe pour compresser et compacter les images d'un répertoire
    /// Cette classe possède les paramètres propre à la collection d'images à compresser / Compacter
    /// </summary>
    public class C_Images_Rep_Compression
    {
        #region "Variables de la classe x y etc"
        //Répertoire pour lancer la compression
        private string _Repertoire = null;
        /// <summary>
        /// Null until assigned; nothing here checks that the directory exists.
        /// </summary>
        public string Repertoire
        {
            get { return _Repertoire; }
            set { _Repertoire = value; }
        }
        //poids max des image en ko
        private string _poids_max_Ko = null;
        /// <summary>
        /// Kept as text, not a number, so callers must parse it and handle null, which is the
        /// default until set.
        /// </summary>
        public string poids_max_Ko
        {
            get { return _poids_max_Ko; }
            set { _poids_max_Ko = value; }
        }
        //Hauteur max en nb pixel attends 
        private string _Height_Max = null;
        /// <summary>
        /// Text in pixels, like Width_Max, and also null by default.
        /// </summary>
        public string Height_Max {
            get { return _Height_Max; }
            set { _Height_Max = value; }
        }
        //Largeur max en nb pixel attends 
        private string _Width_Max = null;
        public string Width_Max
        {
            get { return _Width_Max; }
            set { _Width_Max = value; }
        }
        #endregion
    }
}
