/*
 * Loads table Contr_Elec_Articles into a static list where each entry carries eight text fields:
 * ref_parties, Article, Libelle, Arrete, Norme, Anomalie, Observation and SO.
 * Creer_Contr_Elec_Articles sends the query to Http when C1.ForceSQLite is true or
 * Module_Princ.Chemin_Base_Accdb is not "Error". Otherwise it fills a new list from a BDD reader
 * using object initialisers. The Contr_Elec_Articles getter reloads on every read, and
 * Contr_Elec_Articles_SansCreation returns the stored list as is.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Has no constructor taking values. Entries are built with an object initialiser, and every
    /// field stays null until set.
    /// </summary>
    public class C_Contr_Elec_Articles
    {
        private string _ref_parties;
        private string _NomParties;
        private string _Article;
        private string _Libelle;
        private string _Arrete;
        private string _Norme;
        private string _Anomalie;
        private string _Observation; 
        private string _SO;

        public C_Contr_Elec_Articles()
        {
        }

        /// <summary>
        /// Filled from column ref_Contr_Articles by the loader.
        /// </summary>
        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        public string Article
        {
            get { return _Article; }
            set { _Article = value; }
        }
        public string Libelle
        {
            get { return _Libelle; }
            set { _Libelle = value; }
        }
        public string Arrete
        {
            get { return _Arrete; }
            set { _Arrete = value; }
        }
        public string Norme
        {
            get { return _Norme; }
            set { _Norme = value; }
        }
        public string Anomalie
        {
            get { return _Anomalie; }
            set { _Anomalie = value; }
        }
        public string Observation
        {
            get { return _Observation; }
            set { _Observation = value; }
        }
        public string SO
        {
            get { return _SO; }
            set { _SO = value; }
        }
    }

    public class Liste_Contr_Elec_Articles
    {
        /// <summary>
        /// Shared by every caller. The loader replaces it, and a failed load sets it to null.
        /// </summary>
        private static List<C_Contr_Elec_Articles> _Contr_Elec_Articles;

        public Liste_Contr_Elec_Articles() { }

        public static void Creer_Contr_Elec_Articles()
        {
            try
            {
                    MySqlDataReader val = null;
                    // With ForceSQLite false and the path equal to "Error" the BDD branch runs.
                    // Every other combination goes to Http and leaves the list as it was.
                    if ((C1.ForceSQLite == true) || (Module_Princ.Chemin_Base_Accdb != "Error"))
                    {
                    Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM Contr_Elec_Articles", "Liste_Contr_Elec_Articles", Program.modeTest);
                    }
                    else
                    {
                        val = BDD.Message_SQL("SELECT * FROM Contr_Elec_Articles");

                        // Created before reading, so an empty table gives an empty list rather
                        // than null.
                        _Contr_Elec_Articles = new List<C_Contr_Elec_Articles>();

                        if (val.HasRows)
                        {
                            while (val.Read())
                            {
                                // Eight columns map to eight properties by name; a renamed column
                                // throws and the catch below swallows it and clears the list.
                                // DBNull values become empty strings.
                                _Contr_Elec_Articles.Add(new C_Contr_Elec_Articles { ref_parties = val["ref_Contr_Articles"].ToString(), Article = val["Contr_Articles"].ToString(), Libelle = val["Contr_Libelle_Art"].ToString(), Arrete = val["Contr_Arrete"].ToString(), Norme = val["Contr_Norme"].ToString(), Anomalie = val["Contr_Anomalie"].ToString(), Observation = val["Contr_Observation"].ToString(), SO = val["Contr_SO"].ToString() });
                            }
                        }

                        // Closing happens after every row has been copied into the list.
                        if (!val.IsClosed)
                        {
                            val.Close();
                        }
                    }
                
            }
            catch
            {
                // Callers of the getter must handle the null left here.
                _Contr_Elec_Articles = null;
            }
        }

        public static List<C_Contr_Elec_Articles> Contr_Elec_Articles
        {
            // Each get reruns the eight-column load, costing a full table query per read.
            get { Creer_Contr_Elec_Articles(); return _Contr_Elec_Articles; }
            set { _Contr_Elec_Articles = value; }
        }

        /// <summary>
        /// Renvoie la liste brut de Contr_Elec_Articles sans re-créer (bon pour svg_ns)
        /// </summary>
        public static List<C_Contr_Elec_Articles> Contr_Elec_Articles_SansCreation
        {
            // No query is run, so this returns whatever the last load or setter stored, null
            // included.
            get { return _Contr_Elec_Articles; }
            set { _Contr_Elec_Articles = value; }
        }
    }
}
