/*
 * Reads table Contr_Elec_Arm_Cal into a static list of C_Contr_Elec_Arm_Cal reference and name
 * pairs shared by all callers. The loader goes to Http when C1.ForceSQLite is true or
 * Module_Princ.Chemin_Base_Accdb is not "Error". Otherwise it goes to BDD, where a MySqlDataReader
 * is walked row by row and then closed. Because the Contr_Elec_Arm_Cal getter calls the loader
 * first, every read costs a query, and Contr_Elec_Arm_Cal_SansCreation skips it.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    public class C_Contr_Elec_Arm_Cal
    {
        private string _ref_parties; 
        private string _NomParties; 

        public C_Contr_Elec_Arm_Cal()
        {
        }

        public C_Contr_Elec_Arm_Cal(string __ref_parties, string __NomParties)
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

    public class Liste_Contr_Elec_Arm_Cal
    {
        /// <summary>
        /// Static, so one list is shared by every Liste_Contr_Elec_Arm_Cal instance and every
        /// caller.
        /// </summary>
        private static List<C_Contr_Elec_Arm_Cal> _Contr_Elec_Arm_Cal;

        public Liste_Contr_Elec_Arm_Cal() { }

        public static void Creer_Contr_Elec_Arm_Cal()
        {
            try
            {
                    MySqlDataReader val = null;
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM Contr_Elec_Arm_Cal", "Liste_Contr_Elec_Arm_Cal", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT * FROM Contr_Elec_Arm_Cal");

                        // Built before any row is read, so with zero rows the result is an empty
                        // list.
                        _Contr_Elec_Arm_Cal = new List<C_Contr_Elec_Arm_Cal>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                // ref_Contr_Calibre_Arm maps to ref_parties and Contr_Calibre_Arm
                                // maps to NomParties.
                                _Contr_Elec_Arm_Cal.Add(new C_Contr_Elec_Arm_Cal(val["ref_Contr_Calibre_Arm"].ToString(), val["Contr_Calibre_Arm"].ToString()));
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
                // On any exception the list becomes null, even if an earlier load had filled it.
                _Contr_Elec_Arm_Cal = null;
            }
        }

        public static List<C_Contr_Elec_Arm_Cal> Contr_Elec_Arm_Cal
        {
            get { Creer_Contr_Elec_Arm_Cal(); return _Contr_Elec_Arm_Cal; }
            set { _Contr_Elec_Arm_Cal = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de Contr_Elec_Arm_Cal sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_Contr_Elec_Arm_Cal> Contr_Elec_Arm_Cal_SansCreation
        {
            // Returns the last stored value without reloading, so it reflects the previous load or
            // setter.
            get { return _Contr_Elec_Arm_Cal; }
            set { _Contr_Elec_Arm_Cal = value; }
        }
    }
}
