/*
 * Loads table Contr_Elec_App_Protec into a static list of reference and name pairs, using the same
 * two-way choice as the other lists here. Http receives the query when C1.ForceSQLite is true or
 * Module_Princ.Chemin_Base_Accdb differs from "Error", and only the remaining case reads rows
 * through BDD. Reading Contr_Elec_App_Protec reloads every time, while
 * Contr_Elec_App_Protec_SansCreation returns the stored list without a query.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    public class C_Contr_Elec_App_Protec
    {
        private string _ref_parties; 
        private string _NomParties; 

        public C_Contr_Elec_App_Protec()
        {
        }

        public C_Contr_Elec_App_Protec(string __ref_parties, string __NomParties)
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

    public class Liste_Contr_Elec_App_Protec
    {
        private static List<C_Contr_Elec_App_Protec> _Contr_Elec_App_Protec;

        public Liste_Contr_Elec_App_Protec() { }

        public static void Creer_Contr_Elec_App_Protec()
        {
            try
            {
                    MySqlDataReader val = null;
                    // Example: ForceSQLite false with the path "Error" takes the else branch.
                    // ForceSQLite false with any other path value goes to Http, and the list keeps
                    // its previous value.
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM Contr_Elec_App_Protec", "Liste_Contr_Elec_App_Protec", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT * FROM Contr_Elec_App_Protec");

                        _Contr_Elec_App_Protec = new List<C_Contr_Elec_App_Protec>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                // ref_Contr_Protec_App fills ref_parties and Contr_Protec_App
                                // fills NomParties. No other column returned by SELECT * is read.
                                _Contr_Elec_App_Protec.Add(new C_Contr_Elec_App_Protec(val["ref_Contr_Protec_App"].ToString(), val["Contr_Protec_App"].ToString()));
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
                // A failure anywhere in the load drops the list to null rather than keeping older
                // rows.
                _Contr_Elec_App_Protec = null;
            }
        }

        public static List<C_Contr_Elec_App_Protec> Contr_Elec_App_Protec
        {
            // Each get triggers a full reload before returning.
            get { Creer_Contr_Elec_App_Protec(); return _Contr_Elec_App_Protec; }
            set { _Contr_Elec_App_Protec = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de Contr_Elec_App_Protec sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_Contr_Elec_App_Protec> Contr_Elec_App_Protec_SansCreation
        {
            get { return _Contr_Elec_App_Protec; }
            set { _Contr_Elec_App_Protec = value; }
        }
    }
}
