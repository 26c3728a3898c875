/*
 * Defines a photo entry, made of an int refPhoto and a string legende, and a static list of such
 * entries held by Liste_Dictionnaire_Photos. The list field is shared across the process and is
 * null until assigned through the Dictionnaire_Photos property, which returns and replaces that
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
    public class C_Dictionnaire_Photos
    {
        private int _refPhoto;
        private string _legende;
        /// <summary>
        /// After this constructor refPhoto is 0 and legende is null. An entry that was never set
        /// therefore reads 0, which cannot be told apart from a real reference of 0.
        /// </summary>
        public C_Dictionnaire_Photos()
        {

        }

        //******************************************************************

        public int refPhoto
        {
            get { return this._refPhoto; }
            set { this._refPhoto = value; }
        }

        public string legende
        {
            get { return this._legende; }
            set { this._legende = value; }
        }

    }

    public class Liste_Dictionnaire_Photos
    {
        private static List<C_Dictionnaire_Photos> _Dictionnaire_Photos;
        public Liste_Dictionnaire_Photos()
        {

        }

        //**********************************************************************************
        public static void Creer_Liste_Dictionnaire_Definitions()
        {

        }

        public static List<C_Dictionnaire_Photos> Dictionnaire_Photos
        {
            get
            {

                return _Dictionnaire_Photos;
            }
            set
            {
                _Dictionnaire_Photos = value;
            }
        }
        //************************************************************


    }
}
