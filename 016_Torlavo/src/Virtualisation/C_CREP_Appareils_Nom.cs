/*
 * Loads table Appareils_Nom as ID and NomAppareil string pairs into one static list shared across
 * the process. Creer_CREP_Appareils_Nom picks the source. If C1.ForceSQLite is true or
 * Module_Princ.Chemin_Base_Accdb is not "Error", the query goes to Http and the list is not
 * assigned here. Otherwise BDD returns a reader whose rows fill a new list. The CREP_Appareils_Nom
 * getter reruns this load on every read, while CREP_Appareils_Nom_SansCreation returns the stored
 * list without querying.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// id receives the ID column and nom receives NomAppareil, both as text.
    /// </summary>
    public class C_CREP_Appareils_Nom
    {
       private string _id;     
       private string _nom;    

        public C_CREP_Appareils_Nom()
        {
        }

        public C_CREP_Appareils_Nom(string __id, string __nom)
        {
            id = __id;
            nom = __nom;
        }

        public string id
        {
            get { return _id; }
            set { _id = value; }
        }
        public string nom
        {
            get { return _nom; }
            set { _nom = value; }
        }        
    }

    public class Liste_CREP_Appareils_Nom
    {
        private static List<C_CREP_Appareils_Nom> _CREP_Appareils_Nom;

        public Liste_CREP_Appareils_Nom() { }

        public static void Creer_CREP_Appareils_Nom()
        {
            try
            {
                    MySqlDataReader val = null;
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT ID, NomAppareil FROM Appareils_Nom", "Liste_CREP_Appareils_Nom", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT ID, NomAppareil FROM Appareils_Nom");

                        // An empty table yields an empty list rather than null. A new list
                        // replaces the old one, so references callers kept still see the earlier
                        // rows.
                        _CREP_Appareils_Nom = new List<C_CREP_Appareils_Nom>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                _CREP_Appareils_Nom.Add(new C_CREP_Appareils_Nom(val["ID"].ToString(), val["NomAppareil"].ToString()));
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
                // Any exception, from BDD or from a missing column, leaves the list null, so
                // callers of the getter must test for null.
                _CREP_Appareils_Nom = null;
            }
        }

        public static List<C_CREP_Appareils_Nom> CREP_Appareils_Nom
        {
            get { Creer_CREP_Appareils_Nom(); return _CREP_Appareils_Nom; }
            set { _CREP_Appareils_Nom = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de CREP_Appareils_Nom sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_CREP_Appareils_Nom> CREP_Appareils_Nom_SansCreation
        {
            get { return _CREP_Appareils_Nom; }
            set { _CREP_Appareils_Nom = value; }
        }
    }
}
