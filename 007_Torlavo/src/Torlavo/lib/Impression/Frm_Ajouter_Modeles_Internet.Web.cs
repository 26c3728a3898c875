using System;
using System.Data;
using System.IO;
using MySql.Data.MySqlClient;
using Torlavo.Fonction_Communes;

namespace Torlavo.lib.Impression
{
    // What the window of the models added from the maker's site (Frm_Ajouter_Modeles_Internet) names. The
    // reference MySQL server of Torlavo.Fonctions_Modules.BDD (the setting TORLAVO_MYSQL, else 127.0.0.1) stands
    // for the maker's web base of models (its ODBC source TorlavoWww, table www_modeles:
    // Torlavo/lib/Impression/Modeles_Web_MySQL.sql).

    /// <summary>The connection to the web base: the error of its last query, if any.</summary>
    internal class C_Connexion_Web
    {
        internal Exception Erreur;
    }

    internal static class DataBase
    {
        internal static C_Connexion_Web DBS_TorlavoWww = new C_Connexion_Web();

        /// <summary>The rows of the last query.</summary>
        internal static DataTable sql_query1 = new DataTable();

        internal static object sql_adapter1;

        /// <summary>Runs the query on the web base: its rows in sql_query1, its error kept by the connection.</summary>
        internal static object DBB_Torlavo_obdc_TorlavoWww_odbc(ref C_Connexion_Web connexion, string requete, string module, string action, string formulaire, bool afficher_erreur)
        {
            connexion.Erreur = null;
            sql_query1 = new DataTable();
            try
            {
                using (MySqlDataReader lecteur = Fonctions_Modules.BDD.Message_SQL(requete))
                    sql_query1.Load(lecteur);
            }
            catch (Exception ex)
            {
                connexion.Erreur = ex;
            }
            return sql_query1;
        }

        /// <summary>A text value as the web base's SQL takes it, after the prefix: quoted, its quotes and backslashes doubled.</summary>
        internal static string ServerDB_SendVarChar(string prefixe, string valeur)
        {
            return prefixe + "'" + (valeur ?? "").Replace("\\", "\\\\").Replace("'", "''") + "'";
        }
    }

    internal static class DecoupeOdbc
    {
        /// <summary>True, the message logged, when the last query of the connection failed.</summary>
        internal static bool DetectErreur_SQL(ref C_Connexion_Web connexion, string fonction, string message)
        {
            if (connexion.Erreur == null)
                return false;
            Mdl_Debug.Message_erreur(fonction + " : " + message, connexion.Erreur);
            return true;
        }
    }

    internal static class Decoupe
    {
        /// <summary>The program's temporary files.</summary>
        internal static string Dossier_Runtime_FichiersTemps => Path.Combine(Path.GetTempPath(), "TORLAVO");

        /// <summary>The user's folder of what comes from the web.</summary>
        internal static string Dossier_utilisateur_torlavo_rec_web =>
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TORLAVO");

        /// <summary>The maker's site and its query page, named in the error messages: the setting TORLAVO_SITE, else this machine.</summary>
        internal static string URL_site_torlavo_Server => Environment.GetEnvironmentVariable("TORLAVO_SITE") ?? "http://127.0.0.1/";

        internal static string URL_site_torlavo_Server_Exec_Requete = "requete";
    }

    internal partial class Frm_Ajouter_Modeles_Internet
    {
        /// <summary>
        /// Fetches version `version` of the model from the web base into the user's folder of web models
        /// (repertoire_des_modeles_internet_TORLAVO), under its file name, then calls fin, whatever the outcome
        /// (a failure is logged).
        /// </summary>
        internal void Query_ChargerVersionInternet(string nom, int version_precedente, int version, Action fin)
        {
            try
            {
                using (var connexion = new MySqlConnection(Fonctions_Modules.BDD.Chaine_Connexion))
                {
                    connexion.Open();
                    var commande = new MySqlCommand("SELECT Mdl_Fichier, Mdl_Contenu FROM www_modeles WHERE Mdl_Nom = @nom AND Mdl_id = @version", connexion);
                    commande.Parameters.AddWithValue("@nom", nom);
                    commande.Parameters.AddWithValue("@version", version);
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                        if (lecteur.Read())
                            File.WriteAllBytes(Path.Combine(repertoire_des_modeles_internet_TORLAVO, Path.GetFileName(lecteur.GetString(0))), (byte[])lecteur["Mdl_Contenu"]);
                }
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur("Modèles web : version " + version + " de " + nom, ex);
            }
            fin();
        }
    }
}
