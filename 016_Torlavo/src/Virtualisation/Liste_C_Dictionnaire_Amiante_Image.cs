/*
 * Holds a static list of C_Dictionnaire_Amiante_Image entries, with a creation method and a static
 * property for access. As written, Creer_Liste_lien_image_partie does nothing, and the property
 * returns null and ignores assignments.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_C_Dictionnaire_Amiante_Image
    {
        #region "ATTRIBUTS PRIVES"
        /// <summary>
        /// Being static, this list is shared by all callers; no member shown assigns it, so it
        /// remains null.
        /// </summary>
        private static List<C_Dictionnaire_Amiante_Image> _lien_image_partie;
        #endregion
        #region "ATTRIBUTS PUBLICS"

        #endregion
        #region "CONSTRUCTEUR"
        public Liste_C_Dictionnaire_Amiante_Image()
        {

        }


        #endregion
        #region "METHODES PRIVEES"

        #endregion
        #region "METHODES PUBLIQUES"
        public static void Creer_Liste_lien_image_partie()
        {
        }
        #endregion
        #region "PROPRIETES PRIVEES"

        #endregion
        #region "PROPRIETES PUBLIQUES"
        public static List<C_Dictionnaire_Amiante_Image> lien_image_partie
        {
            get
            {
                return default;}
            set
            {
            }
        }
        #endregion
    }
}
