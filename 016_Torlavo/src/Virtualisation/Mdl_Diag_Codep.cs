using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Data.SQLite;
using Torlavo.Rendu_ADEME_DPE.Classes;
using Torlavo.Fonction_Communes.Classes;
using Newtonsoft.Json;

namespace Torlavo.Virtualisation
{
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    public sealed partial class Mdl_Diag_Codep
    {
        public class Clh_Villes
        {
            public List<C_General_CP> liste;
        }

        /// <metadata>
        /// <value>Contains the location of the Input_CP_Ville</value>
        /// </metadata>
        internal static System.Drawing.Point location_Input_CP_Ville;

        /// <summary>
        /// Clears the list first, so it only ever holds the results of this one query.
        /// </summary>
        private static void Recuperer_liste_ville(ref List<C_General_CP> _liste_bdd_villes, ref string liste_villes_Pays, Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Pays_Logiciel _pays_de_recherche)
        {
            // Strips carriage returns only at the ends; inner spaces and line feeds are kept.
            CP_saisie = CP_saisie.Trim('\r');
            _liste_bdd_villes.Clear();

            string commande_SQL;

            // Créer la commande contre-injection pour rechercher dans la base de données
            var cmd = Donnee_SQLite_Tools.Interroger_Database();

            // Regarder si les données existent à l'identique dans la base de données
            if (_pays_de_recherche.Pays_Lowercase == "all")
            {
                // "all" searches every country, so no country parameter is bound.
                commande_SQL = "select * from liste_commune_cp where cp=@cp";
            }
            else
            {
                commande_SQL = "select * from liste_commune_cp where pays=@pays AND cp=@cp";
                cmd.Parameters.AddWithValue("@pays", _pays_de_recherche.Pays_Lowercase);
            }

            // COLLATE NOCASE binds only to the last comparison, the cp one, so the country test
            // stays case-sensitive.
            cmd.CommandText = commande_SQL + " COLLATE NOCASE";
            cmd.Parameters.AddWithValue("@cp", CP_saisie);

            // Check si la base de données est valide
            ChaineDeConnexion = Fichier_CPVille;
            // An invalid database file is overwritten with the shared copy, followed by a short
            // pause before it is opened.
            if (!Controle_Base_SQL(ChaineDeConnexion))
            {
                CopyFile(Path.Combine(PathCommunDossier, sFichier), ChaineDeConnexion, true);
                PatienterMethode1(500);
            }

            // Demander la connexion si la connexion n'a pas été faite
            if (data_connexion == ado_connexion.fermer)
            {
                // Opens the connection only when the stored state is closed; an open state is
                // reused as it is.
                data_connexion = DB_Connexion((SQLiteConnection)cmd.Connection) ? ado_connexion.connecter : ado_connexion.fermer;
            }

            // Effectuer la requete
            if (data_connexion == ado_connexion.connecter)
            {
                var dataReader = cmd.ExecuteReader();

                // Si aucun résultat, réessayer dans toute la base de données sans prendre compte du pays courant
                if (dataReader.HasRows == false)
                {
                    dataReader.Close();
                    // With no rows, the query is run again on the postal code alone in every
                    // country. The extra country parameter can stay bound, because the new text
                    // never uses it.
                    cmd.CommandText = "select * from liste_commune_cp where cp=@cp COLLATE NOCASE";
                    dataReader = cmd.ExecuteReader();
                }

                // Récupérer les données et arrêter la connexion
                while (dataReader.Read())
                {
                    C_General_CP _cp = new C_General_CP();
                    // The column order is assumed to be postal code, town, country, then
                    // coordinates.
                    _cp._cp = dataReader.GetValue(0).ToString();
                    _cp.ville = dataReader.GetValue(1).ToString();
                    _cp.pays = dataReader.GetValue(2).ToString();
                    _cp.coordonnees.Coordonnees_GMS = dataReader.GetValue(3).ToString(); // Lire les coordonnées GMS
                    _liste_bdd_villes.Add(_cp);
                }

                dataReader.Close();
                // The stored state stays connected if disconnecting fails.
                data_connexion = DB_Deconnexion((SQLiteConnection)cmd.Connection) ? ado_connexion.fermer : ado_connexion.connecter;
            }
        }

        // Fonction général qui permet de retourner les villes dans une liste de chaine de caractère
        public static List<string> Retourne_ville_fonction_CP(string strCode_Postal, string strPays)
        {
            // On remet le code postal au format string universel
            CP_saisie = (strCode_Postal == null) ? "" : strCode_Postal.Trim();

            // On verifie aussi quel est le format du pays le plus propice à la recherche
            Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Pays_Logiciel _pays_de_recherche_format = Retourner_Pays(strPays);

            // On créer une list qui va contenir les données du pays recherché auprès de la base de données
            List<C_General_CP> liste_bdd_villes = new List<C_General_CP>();
            // Only town names are returned here, so two towns with the same name show up as two
            // equal entries.
            List<string> liste_villes = new List<string>();

            // Puis on demande à récupérer les villes d'un code postal pour un pays donné
            Recuperer_liste_ville(ref liste_bdd_villes, ref strPays, _pays_de_recherche_format);

            foreach (var _ville in liste_bdd_villes)
                liste_villes.Add(_ville.ville);

            // Only French results are sorted; other countries keep the order the database gave.
            if (_pays_de_recherche_format.Pays_Lowercase == "france")
                liste_villes.Sort();

            // On retourne la listes chaines de caractère des villes
            return liste_villes;
        }

        // Fonction qui permet d'ajouter des lignes dans le datagrideView
        public static void DTGV_Villes_Add_TR(ref DataGridView DTGV_Villes, string string_to_check, string strPays)
        {
            List<clsDTGV_Villes> _liste_villes = new List<clsDTGV_Villes>();

            DTGV_Villes.Rows.Clear();

            // The saved response is wrapped as {"liste":[...]}. Whether that parses depends on the
            // text the service sent back.
            var clh_villes = JsonConvert.DeserializeObject<Clh_Villes>("{\"liste\":[" + Reponse_get_api_villes + "]}").liste;

            foreach (var commune in clh_villes)
            {
                // Si la strPays n'est pas définie, ne pas l'utiliser
                if (strPays == "")
                {
                    _liste_villes.Add(new clsDTGV_Villes
                    {
                        CodePostal = commune.codePostal, Ville = commune.nomCommune
                    });
                }
                else
                {
                    _liste_villes.Add(new clsDTGV_Villes
                    {
                        CodePostal = commune.codePostal, Ville = commune.nomCommune, Pays = strPays
                    });
                }
            }

            DTGV_Villes.DataSource = _liste_villes;
        }
        /// <summary>
        /// The old index is read before the list is cleared, so the same position can be selected
        /// again in the new list.
        /// </summary>
        public static void Retourne_ville_fonction_CP(string strCode_Postal, ref ComboBox combo_ville, ref ComboBox combo_pays)
        {
            CP_saisie = "";
            var int_ancien_index_ville = combo_ville.SelectedIndex;
            combo_ville.Items.Clear();

            // On remet le code postal au format string universel
            CP_saisie = strCode_Postal.Trim();

            // On verifie aussi quel est le pays de résidence du particulier
            var _pays_de_recherche_format = Retourner_Pays(combo_pays.Text);

            // On créer une list qui va contenir les données du pays recherché auprès de la base de données
            List<C_General_CP> liste_bdd_villes = new List<C_General_CP>();

            // Puis on demande à récupérer les villes d'un code postal pour un pays donné
            string texte_pays = combo_pays.Text;
            Recuperer_liste_ville(ref liste_bdd_villes, ref texte_pays, _pays_de_recherche_format);

            // Si on detecte la France, on va regarder par deux méthodes le code postal pour avoir
            // une meilleur fiabilité de l'information

            if (_pays_de_recherche_format.Pays_Lowercase == "france")
            {
                var strPays = Retourner_Pays(combo_pays.Text).Pays_Lowercase;
                var strRequete = "?codePostal=" + CP_saisie;
                var strRst = Get_API_Gouv("https://geo.api.gouv.fr/communes" + strRequete);

                // Mettre les valeurs de l'API dans une variable
                Reponse_get_api_villes = strRst;

                // Mettre les valeurs dans le combo
                var clh_villes = JsonConvert.DeserializeObject<Clh_Villes>("{\"liste\":[" + strRst + "]}").liste;

                // Ajouter les éléments 1 par 1 dans le combobox
                foreach (var commune in clh_villes)
                {
                    string _string = commune.codePostal + "; " + commune.nomCommune + "; " + strPays;
                    combo_ville.Items.Add(_string);
                }
            }
            else if (_pays_de_recherche_format.Pays_Lowercase == "all")
            {
                foreach (var _ville in liste_bdd_villes)
                    combo_ville.Items.Add(_ville._cp + "; " + _ville.ville + "; " + combo_pays.Text);
            }
            else
            {
                // The town comes first here so that the sorted list is in town order. Other
                // branches start with the postal code.
                foreach (var _ville in liste_bdd_villes)
                    combo_ville.Items.Add(_ville.ville + ";" + _ville._cp + "; " + combo_pays.Text);

                if (combo_ville.Items != null)
                    combo_ville.Sorted = true;
            }

            // Rafraichir la vue
            if (combo_ville.Items.Count > 0)
            {
                // The old index is restored only when it still fits in the new list.
                combo_ville.SelectedIndex = int_ancien_index_ville == -1 || int_ancien_index_ville >= combo_ville.Items.Count ? 0 : int_ancien_index_ville;
                // The list shows at most 30 rows, e.g. 45 items give 30 times ItemHeight.
                combo_ville.DropDownHeight = combo_ville.Items.Count >= 30 ? 30 * combo_ville.ItemHeight : combo_ville.Items.Count * combo_ville.ItemHeight;
            }
        }

        // Fonction qui permet de retourner le pays au format du logiciel
        public static Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Pays_Logiciel Retourner_Pays(string _Pays_string)
        {
            Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Pays_Logiciel _pays;
            _pays = new Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Pays_Logiciel();

            // Retourner le tableau contenant la liste des pays et territoires maitrisés par le logiciel
            _pays = Fonction_Communes.Classes.C_Pays.Rechercher_tab_Nom_pays(_Pays_string);
            return _pays;
        }

        // Fonction qui permet de remplir un ComboBox avec la liste des pays disponnibles dans le logiciel
        public static void Remplir_Pays(ref ComboBox _Pays_string)
        {
            // The source is cleared first so that the new list is rebound.
            _Pays_string.DataSource = null;
            _Pays_string.DataSource = Fonction_Communes.Classes.C_Pays.Pays_traduction_liste();
            _Pays_string.ValueMember = "ID";

            if (_Pays_string.Items.Count > 0)
            {
                // The first entry is the default and is taken to be France.
                _Pays_string.SelectedIndex = 0; // France par defaut
            }
        }
    }
}
