using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.OleDb;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    internal class Liste_Donnees_Clefs_bases
    {
        //Déclaration de la liste des C_Clefs_bases
        private static List<C_Clefs_bases> _Clefs_bases;

        //Propriété de classe
        public static List<C_Clefs_bases> Clefs_bases
        {
            get
            {
                return _Clefs_bases;
            }
            set
            {
                _Clefs_bases = value;
            }
        }

        /// <summary>
        /// Reloads the static list from clef_ss, replacing any earlier list; callers holding the
        /// old reference keep stale data.
        /// </summary>
        public static void Creer_Clefs_bases ()
        {
                //Le module de connexion aux tables
                Connexions.ModuleConnexion.OuvreBase();

                //Création des variables ConnexionEtabl et ActiveCommandEtabl
                var ConnexionEtabl = Connexions.ModuleConnexion.ConnexionEtabl;
                var ActiveCommandEtabl = Connexions.ModuleConnexion.ActiveCommandEtabl;

                //Exécution de la requête SQL
                ActiveCommandEtabl.CommandText = "select * from clef_ss ";
                // The SELECT is run once here and again by ExecuteReader, so the table is queried
                // twice per load.
                ActiveCommandEtabl.ExecuteNonQuery();
          
                //Le DataReader
                OleDbDataReader DataReader;
                // The reader stays open until Close below; an exception in the loop leaves it open
                // on the shared command.
                DataReader = ActiveCommandEtabl.ExecuteReader();

                //Création de la liste des Clefs_bases
                _Clefs_bases = new List<C_Clefs_bases>();

                //Récupération à partir de la table Clefs_bases
                while (DataReader.Read() == true)
                {
                    //RAZ de myC_Clefs_bases
                    C_Clefs_bases myC_Clefs_bases = new C_Clefs_bases();

                // GetOrdinal throws if the column is missing, so a renamed column fails the whole
                // load.
                myC_Clefs_bases.id = DataReader[DataReader.GetOrdinal("id")].ToString(); 
                myC_Clefs_bases.Version = DataReader[DataReader.GetOrdinal("Version")].ToString(); 
                myC_Clefs_bases.Version2 = DataReader[DataReader.GetOrdinal("Version2")].ToString(); 

                    //Stockage dans la liste
                    _Clefs_bases.Add(myC_Clefs_bases);
                }

                //Fermeture du DataReader
                DataReader.Close();

        }

    }
}
