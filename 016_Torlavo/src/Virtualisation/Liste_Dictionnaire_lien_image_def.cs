/*
 * Defines a link entry pairing two ints, refphoto and refpartie, and a static list of such links
 * held by Liste_Dictionnaire_lien_image_def. The list is one process-wide field that stays null
 * until a caller assigns it through Dictionnaire_lien_image_def, and the property hands back that
 * same List object.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Runtime;
using System.Data.SqlClient;
using Torlavo.DLL_Generale;

namespace Torlavo.Virtualisation
{
    public class C_Dictionnaire_lien_image_def
    {
        private int _refphoto;
        private int _refpartie;
        /// <summary>
        /// Both ints default to 0 under this constructor, so an unset link reads refphoto 0 and
        /// refpartie 0. Nothing here checks for duplicate pairs before they go into the list.
        /// </summary>
        public C_Dictionnaire_lien_image_def()
        {

        }

        //******************************************************************

        public int refphoto
        {
            get { return this._refphoto; }
            set { this._refphoto = value; }
        }
        public int refpartie
        {
            get { return this._refpartie; }
            set { this._refpartie = value; }
        }


    }

    public class Liste_Dictionnaire_lien_image_def
    {
        private static List<C_Dictionnaire_lien_image_def> _Dictionnaire_lien_image_def;
        public Liste_Dictionnaire_lien_image_def()
        {

        }

        //**********************************************************************************
        public static void Creer_Liste_Dictionnaire_lien_image_def()
        {

        }

        public static List<C_Dictionnaire_lien_image_def> Dictionnaire_lien_image_def
        {
            get
            {

                return _Dictionnaire_lien_image_def;
            }
            set
            {
                _Dictionnaire_lien_image_def = value;
            }
        }
        //************************************************************


    }
}
