/*
 * Loads table Contr_Elec_Arm_Type into a process-wide static list of reference and name strings.
 * The loader sends the query to Http when C1.ForceSQLite is true or Module_Princ.Chemin_Base_Accdb
 * is not "Error". Otherwise it pulls the rows through BDD into a new list. Contr_Elec_Arm_Type
 * runs the loader on every read, while Contr_Elec_Arm_Type_SansCreation and the setters only read
 * or replace the stored field.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Once loaded, ref_parties holds ref_Contr_Type_Elec_Arm and NomParties holds
    /// Contr_Type_Elec_Arm.
    /// </summary>
    public class C_Contr_Elec_Arm_Type
    {
        private string _ref_parties; 
        private string _NomParties; 

        public C_Contr_Elec_Arm_Type()
        {
        }

        public C_Contr_Elec_Arm_Type(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }
        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }
    }

    public class Liste_Contr_Elec_Arm_Type
    {
        private static List<C_Contr_Elec_Arm_Type> _Contr_Elec_Arm_Type;

        public Liste_Contr_Elec_Arm_Type() { }

        public static void Creer_Contr_Elec_Arm_Type()
        {
            try
            {
                    MySqlDataReader val = null;
                    // Example: ForceSQLite true sends the query to Http whatever the path is, and
                    // the list is not assigned in that branch.
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM Contr_Elec_Arm_Type", "Liste_Contr_Elec_Arm_Type", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT * FROM Contr_Elec_Arm_Type");

                        // A fresh list is built per load, so callers holding the previous one keep
                        // its rows.
                        _Contr_Elec_Arm_Type = new List<C_Contr_Elec_Arm_Type>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                _Contr_Elec_Arm_Type.Add(new C_Contr_Elec_Arm_Type(val["ref_Contr_Type_Elec_Arm"].ToString(), val["Contr_Type_Elec_Arm"].ToString()));
                            }
                        }

                        if (!val.IsClosed)
                        {
                            val.Close();
                        }
                    }
                
            }
            catch
            {
                // Any thrown exception clears the list to null.
                _Contr_Elec_Arm_Type = null;
            }
        }

        public static List<C_Contr_Elec_Arm_Type> Contr_Elec_Arm_Type
        {
            // Each get reloads first, so the value returned reflects the latest load attempt.
            get { Creer_Contr_Elec_Arm_Type(); return _Contr_Elec_Arm_Type; }
            set { _Contr_Elec_Arm_Type = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de Contr_Elec_Arm_Type sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_Contr_Elec_Arm_Type> Contr_Elec_Arm_Type_SansCreation
        {
            get { return _Contr_Elec_Arm_Type; }
            set { _Contr_Elec_Arm_Type = value; }
        }
    }
}
