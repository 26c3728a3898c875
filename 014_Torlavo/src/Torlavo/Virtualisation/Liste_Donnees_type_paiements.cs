using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data.OleDb;

namespace Torlavo.Virtualisation
{
    internal class Liste_Donnees_type_paiements
    {
        //Déclaration de la liste des C_Donnees_type_paiements
        private static List<C_Donnees_type_paiements> _Donnees_type_paiements;

        //Propriété de classe
        public static List<C_Donnees_type_paiements> Donnees_type_paiements
        {
            get
            {
                return _Donnees_type_paiements;
            }
            set
            {
                _Donnees_type_paiements = value;
            }
        }


        /// <summary>
        /// Loads payment types in descending num order, skipping rows with no number or empty
        /// description and keeping only the first row for each description.
        /// </summary>
        public static void Creer_Donnees_type_paiements ()
        {

                //Le module de connexion aux tables
                Connexions.ModuleConnexion.OuvreBase();

                //Création des variables ConnexionEtabl et ActiveCommandEtabl
                var ConnexionEtabl = Connexions.ModuleConnexion.ConnexionEtabl;
                var ActiveCommandEtabl = Connexions.ModuleConnexion.ActiveCommandEtabl;

                //Exécution de la requête SQL
                ActiveCommandEtabl.CommandText = "select * from [Type_paiements]  order by [num] DESC";
                ActiveCommandEtabl.ExecuteNonQuery();
          
                //Le DataReader
                OleDbDataReader DataReader;
                DataReader = ActiveCommandEtabl.ExecuteReader();

                //Création de la liste des Type_paiements
                _Donnees_type_paiements = new List<C_Donnees_type_paiements>();

                string Num;
                bool PC_existe;
                int i;


                //Récupération à partir de la table Type_paiements
                while (DataReader.Read() == true)
                {

                    //Attention, si numéro manquant, on passe à l'enregistrement suivant
                    if (DataReader[DataReader.GetOrdinal("type_paiements_num")].ToString() == "")
                    {
                        // Rows without a type number are dropped before any object is built.
                        continue;
                    }

                    //RAZ de myC_Donnees_type_paiements
                    C_Donnees_type_paiements myC_Donnees_type_paiements = new C_Donnees_type_paiements();

                //Sauvegarde du numéro du type de paiement
                Num = DataReader[DataReader.GetOrdinal("type_paiements_num")].ToString(); 
                
                //Sauvegarde des valeurs dans myC_Donnees_Type de paiement
                myC_Donnees_type_paiements.type_paiements = DataReader[DataReader.GetOrdinal("type_paiements_desc")].ToString();

                //type_paiements ne doit pas être vide
                if (myC_Donnees_type_paiements.type_paiements == "")
                {
                    // An empty description skips the row, so it never reaches the duplicate check.
                    continue;
                }

                //Si pas de type_paiements, on le passe à 0
                if (myC_Donnees_type_paiements.type_paiements is null)
                {
                    myC_Donnees_type_paiements.type_paiements = "0";
                }


                // A blank id is set to "0"; otherwise the stored id is read.
                if (DataReader[DataReader.GetOrdinal("id")].ToString() == "")
                {
                    myC_Donnees_type_paiements.id = "0";

                }
                else
                {
                    myC_Donnees_type_paiements.id = DataReader[DataReader.GetOrdinal("id")].ToString();
                }

                //Si id à 0, on prend le numéro
                if ( Convert.ToInt32(myC_Donnees_type_paiements.id) == 0)
                {
                    myC_Donnees_type_paiements.id = Num;
                }

                    //Recherche si doublon
                    PC_existe = false;
                    // Linear scan per row, so load time grows with the square of the row count.
                    for (i = 0; i < _Donnees_type_paiements.Count; i++)
                    {
                        // Comparison is exact and case-sensitive; "Chèque" and "chèque" both stay.
                        if (_Donnees_type_paiements.ElementAt(i).type_paiements == myC_Donnees_type_paiements.type_paiements)
                        {
                            PC_existe = true;
                            break;
                        }
                    }

                    //Si pas de doublon ajout dans la liste
                    if (PC_existe == false)
                    {
                        //Stockage dans la liste
                        _Donnees_type_paiements.Add(myC_Donnees_type_paiements);
                    }
                }

                //Fermeture du DataReader
                DataReader.Close();

        }


        /// <summary>
        /// Returns a one-item list holding an empty string, used for null handling.
        /// </summary>
        public static List<string> Function_Liste_vide ()
        {
            //Déclaration de la liste vide (Variables locales)
            List<string> List_Prix_HT = new List<string>();

            //Pour la gestion des Null
            List_Prix_HT.Add("");

            return List_Prix_HT;
        }

        //Propriété de classe
        public static List<C_Donnees_type_paiements> Donnees_type_paiements_SansCreation
        {
            get
            {
                return _Donnees_type_paiements;
            }
            set
            {
                _Donnees_type_paiements = value;
            }
        }
    }
}
