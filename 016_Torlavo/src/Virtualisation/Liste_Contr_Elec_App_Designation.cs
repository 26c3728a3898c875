/*
 * Keeps one process-wide list of C_Contr_Elec_App_Designation entries, each a reference paired
 * with a name. The list lives in a static field of Liste_Contr_Elec_App_Designation, so every
 * caller and every instance of that class sees the same list. It stays null until some code
 * assigns it, and both static properties read and write that one field, so a list set through one
 * is returned by the other.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Runtime;
using System.Data.SqlClient;
using Torlavo.DLL_Generale;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One electrical designation entry, made of a reference and a name, both kept as strings. Both
    /// read null until set through their properties or the two-argument constructor.
    /// </summary>
    public class C_Contr_Elec_App_Designation
    {
        private string _ref_parties;
        private string _NomParties;
        public C_Contr_Elec_App_Designation()
        {

        }

        //******************************************************************

        public C_Contr_Elec_App_Designation(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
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

    public class Liste_Contr_Elec_App_Designation
    {
        /// <summary>
        /// Static, so one list serves the whole process; the getters return this List object
        /// itself, so entries added or removed through it are seen by every other reader.
        /// </summary>
        private static List<C_Contr_Elec_App_Designation> _Contr_Elec_App_Designation;
        public Liste_Contr_Elec_App_Designation()
        {

        }

        //**********************************************************************************
        public static void Creer_Contr_Elec_App_Designation()
        {

        }

        public static List<C_Contr_Elec_App_Designation> Contr_Elec_App_Designation
        {
            get
            {

                return _Contr_Elec_App_Designation;
            }
            set
            {
                _Contr_Elec_App_Designation = value;
            }
        }

        public static List<C_Contr_Elec_App_Designation> Contr_Elec_App_Designation_SansCreation
        {
            get
            {

                return _Contr_Elec_App_Designation;
            }
            set
            {
                _Contr_Elec_App_Designation = value;
            }
        }
        //************************************************************


    }
}
