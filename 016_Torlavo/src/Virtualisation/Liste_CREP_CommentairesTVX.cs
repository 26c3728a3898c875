/*
 * Exposes a static list of comment entries through two static properties and a static creation
 * method, all shared by every caller because nothing is per instance. As shown, the method does
 * nothing, both getters return null and both setters discard the assigned list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_CommentairesTVX
    {
        #region "ATTRIBUTS PRIVES"

        #endregion
        #region "ATTRIBUTS PUBLICS"

        #endregion
        #region "CONSTRUCTEUR"
        public Liste_CREP_CommentairesTVX()
        {

        }


        #endregion
        #region "METHODES PRIVEES"

        #endregion
        #region "METHODES PUBLIQUES"
        public static void Creer_CREP_CommentairesTVX()
        {
        }
        #endregion
        #region "PROPRIETES PRIVEES"

        #endregion
        #region "PROPRIETES PUBLIQUES"
        /// <summary>
        /// This is the static backing list; neither property shown reads or assigns it.
        /// </summary>
        private static List<C_CREP_CommentairesTVX> _CREP_CommentairesTVX;
        public static List<C_CREP_CommentairesTVX> CREP_CommentairesTVX
        {
            get
            {
                return default;}
            set
            {
            }
        }

        /// <summary>
        /// Has the same type as CREP_CommentairesTVX and, as written, behaves identically,
        /// returning null and ignoring assignments.
        /// </summary>
        public static List<C_CREP_CommentairesTVX> CREP_CommentairesTVX_SansCreation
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
