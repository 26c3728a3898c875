/*
 * Defines a place as a reference and name pair, and keeps one process-wide list of places loaded
 * from the v_GEN_LIEUX view of the common SQLite database. The list lives in a static field shared
 * by every caller. General_Lieux loads it on first read, while General_Lieux_SansCreation reads or
 * replaces it without touching the database and may return null.
 */
using System.Collections.Generic;
using System.Windows.Forms;

using ConstDeclarations;
using static C_General_Console;
using static C_Fonctions_Autres;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
    public class C_General_Lieux
    {
        #region Elements constituants
        string _RefLieux;
        string _NomLieux;
        #endregion
        #region Constructeurs
        public C_General_Lieux()
        {

        }
        public C_General_Lieux(string __RefLieux, string __NomLieux)
        {
            _RefLieux = __RefLieux;
            _NomLieux = __NomLieux;            
        }
        #endregion
        #region Accesseurs
        public string RefLieux { get => _RefLieux; set => _RefLieux = value; }
        public string NomLieux { get => _NomLieux; set => _NomLieux = value; }
        #endregion
    }

    public class Liste_General_Lieux
    {

        static List<C_General_Lieux> _General_Lieux;
        public Liste_General_Lieux()
        {

        }
        public static List<C_General_Lieux> General_Lieux
        {
            get
            {
                // The list is reloaded both when it was never loaded and when it is empty, so an
                // empty view causes a new query on every read.
                if (_General_Lieux == null || _General_Lieux.Count == 0)
                {
                    Creer_Liste_General_Lieux();
                }
                return _General_Lieux;
            }

            set
            {
                _General_Lieux = value;
            }
        }

        public static List<C_General_Lieux> General_Lieux_SansCreation
        {
            get
            {
                return _General_Lieux;
            }

            set
            {
                _General_Lieux = value;
            }
        }
        /// <summary>
        /// The field is replaced by a new empty list before the query runs, so code still holding
        /// the previous list keeps it unchanged. If the query throws, the field keeps whatever rows
        /// were added before the failure.
        /// </summary>
        public static void Creer_Liste_General_Lieux()
        {
            _General_Lieux = new List<C_General_Lieux>();

            using (SQLiteConnection cnn_Requete = new SQLiteConnection(Fonctions_BDD.OU.Db_Commun_SQLite))
            {
                if (cnn_Requete.State != System.Data.ConnectionState.Open)
                {
                    cnn_Requete.Open();
                }
                string stCode_Requete = "SELECT CodeLieux, NomLieux FROM v_GEN_LIEUX";

                using (SQLiteCommand cmdSQLite_Ajout = new SQLiteCommand(stCode_Requete, cnn_Requete))
                {
                    using (SQLiteDataReader sqlDr = cmdSQLite_Ajout.ExecuteReader())
                    {
                        if (sqlDr != null)
                        {
                            while (sqlDr.Read())
                            {
                                // Null column values become empty strings, because ToString on
                                // DBNull returns an empty string.
                                _General_Lieux.Add(new C_General_Lieux(sqlDr["CodeLieux"].ToString(), sqlDr["NomLieux"].ToString()));
                            }
                        }
                    }
                }
            }
        }
    }
}
