/*
 * Builds a static list of C_Contr_Elec_App_Type entries from table Contr_Elec_App_Type, each
 * holding a reference and a name as text. Creer_Contr_Elec_App_Type sends the query to Http when
 * C1.ForceSQLite is set or Module_Princ.Chemin_Base_Accdb is not "Error". Otherwise it reads the
 * rows through BDD into a fresh list before closing the reader. Contr_Elec_App_Type reloads on
 * every get, while the _SansCreation property and both setters touch only the stored field.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    public class C_Contr_Elec_App_Type
    {
        private string _ref_parties; 
        private string _NomParties; 

        public C_Contr_Elec_App_Type()
        {
        }

        public C_Contr_Elec_App_Type(string __ref_parties, string __NomParties)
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

    public class Liste_Contr_Elec_App_Type
    {
        private static List<C_Contr_Elec_App_Type> _Contr_Elec_App_Type;

        public Liste_Contr_Elec_App_Type() { }

        public static void Creer_Contr_Elec_App_Type()
        {
            try
            {
                    MySqlDataReader val = null;
                    // In the Http branch nothing here assigns _Contr_Elec_App_Type, so the getter
                    // may return a list from an earlier load, one stored through a setter, or
                    // null.
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM Contr_Elec_App_Type", "Liste_Contr_Elec_App_Type", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT * FROM Contr_Elec_App_Type");

                        // Replaced on every BDD load. A table with no rows leaves an empty list.
                        _Contr_Elec_App_Type = new List<C_Contr_Elec_App_Type>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                // Reads ref_Contr_Type_App and Contr_Type_App by name. A NULL
                                // value becomes an empty string through ToString.
                                _Contr_Elec_App_Type.Add(new C_Contr_Elec_App_Type(val["ref_Contr_Type_App"].ToString(), val["Contr_Type_App"].ToString()));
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
                // Swallows the exception, so the null list is the only sign of failure.
                _Contr_Elec_App_Type = null;
            }
        }

        public static List<C_Contr_Elec_App_Type> Contr_Elec_App_Type
        {
            get { Creer_Contr_Elec_App_Type(); return _Contr_Elec_App_Type; }
            set { _Contr_Elec_App_Type = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de Contr_Elec_App_Type sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_Contr_Elec_App_Type> Contr_Elec_App_Type_SansCreation
        {
            get { return _Contr_Elec_App_Type; }
            set { _Contr_Elec_App_Type = value; }
        }
    }
}
