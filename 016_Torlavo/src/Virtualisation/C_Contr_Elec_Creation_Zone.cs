/*
 * Reads table Contr_Elec_Creation_Zone into a static list of C_Contr_Elec_Creation_Zone reference
 * and name pairs. When C1.ForceSQLite is true or Module_Princ.Chemin_Base_Accdb is not "Error",
 * the query goes to Http instead and the list is not assigned. Otherwise BDD supplies a reader
 * that is copied into a new list and then closed. Contr_Elec_Creation_Zone reloads on each get,
 * while Contr_Elec_Creation_Zone_SansCreation does not.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    public class C_Contr_Elec_Creation_Zone
    {
        private string _ref_parties; 
        private string _NomParties; 

        public C_Contr_Elec_Creation_Zone()
        {
        }

        public C_Contr_Elec_Creation_Zone(string __ref_parties, string __NomParties)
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

    public class Liste_Contr_Elec_Creation_Zone
    {
        /// <summary>
        /// Null until a load or setter assigns it.
        /// </summary>
        private static List<C_Contr_Elec_Creation_Zone> _Contr_Elec_Creation_Zone;

        public Liste_Contr_Elec_Creation_Zone() { }

        public static void Creer_Contr_Elec_Creation_Zone()
        {
            try
            {
                    MySqlDataReader val = null;
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM Contr_Elec_Creation_Zone", "Liste_Contr_Elec_Creation_Zone", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT * FROM Contr_Elec_Creation_Zone");

                        // A new list each time. With no rows it stays empty.
                        _Contr_Elec_Creation_Zone = new List<C_Contr_Elec_Creation_Zone>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                // ref_Contr_Creation_Zone goes into ref_parties and
                                // Contr_Creation_Zone into NomParties. For example, a row holding
                                // 4 and a NULL name gives ref_parties "4" and NomParties as an
                                // empty string.
                                _Contr_Elec_Creation_Zone.Add(new C_Contr_Elec_Creation_Zone(val["ref_Contr_Creation_Zone"].ToString(), val["Contr_Creation_Zone"].ToString()));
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
                // Any failure, in BDD or in a column lookup, ends with a null list.
                _Contr_Elec_Creation_Zone = null;
            }
        }

        public static List<C_Contr_Elec_Creation_Zone> Contr_Elec_Creation_Zone
        {
            // Runs the query before returning, on every read.
            get { Creer_Contr_Elec_Creation_Zone(); return _Contr_Elec_Creation_Zone; }
            set { _Contr_Elec_Creation_Zone = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de Contr_Elec_Creation_Zone sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_Contr_Elec_Creation_Zone> Contr_Elec_Creation_Zone_SansCreation
        {
            // Returns the stored list with no query.
            get { return _Contr_Elec_Creation_Zone; }
            set { _Contr_Elec_Creation_Zone = value; }
        }
    }
}
