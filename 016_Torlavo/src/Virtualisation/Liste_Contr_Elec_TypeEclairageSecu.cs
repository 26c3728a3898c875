/*
 * Defines an entry made of a ref_parties and a NomParties string, and a static list of such
 * entries held by Liste_Contr_Elec_TypeEclairageSecu. The list is a single field shared by the
 * whole process and stays null until a caller assigns it. Contr_Elec_TypeEclairageSecu and
 * Contr_Elec_TypeEclairageSecu_SansCreation both get and set that same field.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Runtime;
using System.Data.SqlClient;
using Torlavo.DLL_Generale;

namespace Torlavo.Virtualisation
{
    public class C_Contr_Elec_TypeEclairageSecu
    {
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// Under this constructor ref_parties and NomParties both read null until assigned through
        /// their properties.
        /// </summary>
        public C_Contr_Elec_TypeEclairageSecu()
        {

        }

        //******************************************************************

        public C_Contr_Elec_TypeEclairageSecu(string __ref_parties, string __NomParties)
        {

        }

        public string ref_parties
        {
            get { return this._ref_parties; }
            set { this._ref_parties = value; }
        }

        public string NomParties
        {
            get { return this._NomParties; }
            set { this._NomParties = value; }
        }


    }

    public class Liste_Contr_Elec_TypeEclairageSecu
    {
        /// <summary>
        /// One field for the process: a list assigned through either property replaces the previous
        /// one for all callers, and the same List object is handed back, so changes made to its
        /// contents are visible everywhere.
        /// </summary>
        private static List<C_Contr_Elec_TypeEclairageSecu> _Contr_Elec_TypeEclairageSecu;
        public Liste_Contr_Elec_TypeEclairageSecu()
        {

        }

        //**********************************************************************************
        public static void Creer_Contr_Elec_TypeEclairageSecu()
        {

        }

        public static List<C_Contr_Elec_TypeEclairageSecu> Contr_Elec_TypeEclairageSecu
        {
            get
            {

                return _Contr_Elec_TypeEclairageSecu;
            }
            set
            {
                _Contr_Elec_TypeEclairageSecu = value;
            }
        }

        public static List<C_Contr_Elec_TypeEclairageSecu> Contr_Elec_TypeEclairageSecu_SansCreation
        {
            get
            {

                return _Contr_Elec_TypeEclairageSecu;
            }
            set
            {
                _Contr_Elec_TypeEclairageSecu = value;
            }
        }
        //************************************************************


    }
}
