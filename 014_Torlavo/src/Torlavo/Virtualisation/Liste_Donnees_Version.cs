using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.OleDb;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Static cache of Version rows; null until Creer_Version has run.
    /// </summary>
    class Liste_Donnees_Version
    {
        //Déclaration de la classe C_Version
        private static List<C_Version> _Version;

        //Propriété de classe
        public static List<C_Version> Version
        {
            get
            {
                return _Version;
            }
            set
            {
                _Version = value;
            }
        }

        /// <summary>
        /// Rebuilds the cache from scratch on each call, dropping the previous list object.
        /// </summary>
        public static void Creer_Version ()
        {
                //Le module de connexion aux tables
                Connexions.ModuleConnexion.OuvreBase();

                //Création des variables ConnexionEtabl et ActiveCommandEtabl
                var ConnexionEtabl = Connexions.ModuleConnexion.ConnexionEtabl;
                var ActiveCommandEtabl = Connexions.ModuleConnexion.ActiveCommandEtabl;

                //Exécution de la requête SQL
                ActiveCommandEtabl.CommandText = "select * from Version ";
                // Executes the query once before the reader runs it again; the result of this call
                // is discarded.
                ActiveCommandEtabl.ExecuteNonQuery();
          
                //Le DataReader
                OleDbDataReader DataReader;
                // Reader is closed only on the normal path; a throw while reading leaves it open.
                DataReader = ActiveCommandEtabl.ExecuteReader();

                //Création de la liste des Version
                _Version = new List<C_Version>();

                //Récupération à partir de la table Version
                while (DataReader.Read() == true)
                {
                    //RAZ de myC_Version
                    C_Version myC_Version = new C_Version();

                // Any DBNull becomes an empty string through ToString.
                myC_Version.id = DataReader[DataReader.GetOrdinal("id")].ToString(); 
                myC_Version.Version = DataReader[DataReader.GetOrdinal("Version")].ToString(); 
                myC_Version.Version2 = DataReader[DataReader.GetOrdinal("Version2")].ToString(); 

                    //Stockage dans la liste
                    _Version.Add(myC_Version);
                }

                //Fermeture du DataReader
                DataReader.Close();

        }
    }
}
