/*
 * Keeps the rows of table Contr_Elec_Arm_Observation as reference and label strings in one static
 * list. Creer_Contr_Elec_Arm_Observation forwards the query to Http when C1.ForceSQLite is true or
 * Module_Princ.Chemin_Base_Accdb is not "Error". Only with ForceSQLite false and the path equal to
 * "Error" does it read through BDD, building a new list and closing the reader. The main getter
 * reloads before each return, and the _SansCreation getter gives back the field as it stands.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One row held as two strings. The parameterless constructor leaves both null.
    /// </summary>
    public class C_Contr_Elec_Arm_Observation
    {
        private string _ref_parties; 
        private string _NomParties; 

        public C_Contr_Elec_Arm_Observation()
        {
        }

        public C_Contr_Elec_Arm_Observation(string __ref_parties, string __NomParties)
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

    public class Liste_Contr_Elec_Arm_Observation
    {
        private static List<C_Contr_Elec_Arm_Observation> _Contr_Elec_Arm_Observation;

        public Liste_Contr_Elec_Arm_Observation() { }

        public static void Creer_Contr_Elec_Arm_Observation()
        {
            try
            {
                    MySqlDataReader val = null;
                    // Http is passed the class name as a string along with Program.modeTest. This
                    // branch leaves the static list unchanged.
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM Contr_Elec_Arm_Observation", "Liste_Contr_Elec_Arm_Observation", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT * FROM Contr_Elec_Arm_Observation");

                        _Contr_Elec_Arm_Observation = new List<C_Contr_Elec_Arm_Observation>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                // ref_Contr_Observation_Arm feeds ref_parties and
                                // Contr_Observation_Arm feeds NomParties. A missing column throws
                                // into the catch.
                                _Contr_Elec_Arm_Observation.Add(new C_Contr_Elec_Arm_Observation(val["ref_Contr_Observation_Arm"].ToString(), val["Contr_Observation_Arm"].ToString()));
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
                // Failures are swallowed and signalled only by the null list.
                _Contr_Elec_Arm_Observation = null;
            }
        }

        public static List<C_Contr_Elec_Arm_Observation> Contr_Elec_Arm_Observation
        {
            // Reloads on every get, so two reads in a row run the query twice.
            get { Creer_Contr_Elec_Arm_Observation(); return _Contr_Elec_Arm_Observation; }
            set { _Contr_Elec_Arm_Observation = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de Contr_Elec_Arm_Observation sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_Contr_Elec_Arm_Observation> Contr_Elec_Arm_Observation_SansCreation
        {
            get { return _Contr_Elec_Arm_Observation; }
            set { _Contr_Elec_Arm_Observation = value; }
        }
    }
}
