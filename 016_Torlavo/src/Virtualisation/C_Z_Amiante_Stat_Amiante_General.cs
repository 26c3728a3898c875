/*
 * Holds four text values, Operateur, CP, Date1 and Date2, each read and written through a property
 * of the same name with no conversion, check or default.
 */
using System.Windows.Forms;
using System.Data.OleDb;
using System.Runtime;
using System.Data.SqlClient;
using Torlavo.DLL_Generale;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_Stat_Amiante_General
    {
        private string _Operateur;
        private string _CP;
        private string _Date1;
        private string _Date2;
        /// <summary>
        /// This constructor sets nothing, so every property reads null until a caller assigns it.
        /// Date1 and Date2 stay plain strings and are never parsed or compared with each other
        /// here.
        /// </summary>
        public C_Z_Amiante_Stat_Amiante_General()
        {

        }

        //******************************************************************

        public string Operateur
        {
            get { return this._Operateur; }
            set { this._Operateur = value; }
        }

        public string CP
        {
            get { return this._CP; }
            set { this._CP = value; }
        }

        public string Date1
        {
            get { return this._Date1; }
            set { this._Date1 = value; }
        }

        public string Date2
        {
            get { return this._Date2; }
            set { this._Date2 = value; }
        }

    }
}
