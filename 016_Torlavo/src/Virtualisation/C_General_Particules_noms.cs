/*
 * Defines a particle name paired with a code, and keeps one process-wide list of them loaded from
 * the v_GEN_PARTICULES view of the common SQLite database. General_Particules_noms loads the
 * static list on first read. General_Particules_noms_SansCreation gives direct access to the same
 * field without querying, so it may return null.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.Virtualisation;

using ConstDeclarations;
using static C_General_Console;
using static C_Fonctions_Autres;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
    public class C_General_Particules_noms
    {
        #region Elements constituants
        /// <summary>
        /// Holds the value read from the CodeParticules column, not a place reference, despite its
        /// name.
        /// </summary>
        string _RefLieux;
        string _NomParticules;
#endregion
#region Constructeurs
        public C_General_Particules_noms()
        {

        }
        public C_General_Particules_noms(string __reflieux, string __NomParticules)
        {
            _RefLieux = __reflieux;
            _NomParticules = __NomParticules;
            
        }
        #endregion
        #region Accesseurs
        public string RefLieux { get => _RefLieux; set => _RefLieux = value; }        
        public string NomParticules { get => _NomParticules; set => _NomParticules = value; }
        #endregion
    }

    public class Liste_General_Particules_noms
    {
        static List<C_General_Particules_noms> _General_Particules_noms;
        public Liste_General_Particules_noms()
        {

        }
        public static List<C_General_Particules_noms> General_Particules_noms
        {
            get
            {
                // Unlike the place list, only a null list triggers loading. An empty result is
                // kept, and no further query runs until the field is set back to null or
                // Creer_Liste_General_Particules_nom is called again.
                if (_General_Particules_noms == null)
                {
                    Creer_Liste_General_Particules_nom();
                }
                return _General_Particules_noms;
            }

            set
            {
                _General_Particules_noms = value;
            }
        }
        public static List<C_General_Particules_noms> General_Particules_noms_SansCreation
        {
            get
            {
                return _General_Particules_noms;
            }

            set
            {
                _General_Particules_noms = value;
            }
        }

        public static void Creer_Liste_General_Particules_nom()
        {
            // Because the field is replaced first, a failed query leaves an empty or partly filled
            // list, which the null check above does not reload.
            _General_Particules_noms = new List<C_General_Particules_noms>();

            using (SQLiteConnection cnn_Requete = new SQLiteConnection(Fonctions_BDD.OU.Db_Commun_SQLite))
            {
                if (cnn_Requete.State != System.Data.ConnectionState.Open)
                {
                    cnn_Requete.Open();
                }
                // Every column is selected, but only CodeParticules and NomParticules are read by
                // name; if the view lacks either column, the reader's indexer throws.
                string stCode_Requete = "SELECT * FROM v_GEN_PARTICULES";

                using (SQLiteCommand cmdSQLite_Ajout = new SQLiteCommand(stCode_Requete, cnn_Requete))
                {
                    using (SQLiteDataReader sqlDr = cmdSQLite_Ajout.ExecuteReader())
                    {
                        if (sqlDr != null)
                        {
                            while (sqlDr.Read())
                            {
                                _General_Particules_noms.Add(new C_General_Particules_noms(sqlDr["CodeParticules"].ToString(), sqlDr["NomParticules"].ToString()));
                            }
                        }
                    }
                }
            }
        }
    }
}
