// The rest of Mdl_Diag_Codep, the postal code / town lookup (used by Mdl_Diag_Codep.cs and
// Inputbox_CP_Ville.cs): the postal code entered, the town base
// (the table liste_commune_cp of the common SQLite base, restored from the program's copy when it is
// not valid), its connection, and the web service of the French towns.
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using System.Windows.Forms;
using ConstDeclarations;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public sealed partial class Mdl_Diag_Codep
    {
        internal enum ado_connexion { fermer, connecter }

        /// <summary>The postal code searched.</summary>
        public static string CP_saisie = "";

        /// <summary>The last answer of the towns' web service (JSON objects), read again by DTGV_Villes_Add_TR.</summary>
        public static string Reponse_get_api_villes = "";

        static string ChaineDeConnexion = "";
        static ado_connexion data_connexion = ado_connexion.fermer;

        /// <summary>The town base: the common base.</summary>
        public static string Fichier_CPVille => Fonctions_BDD.OU.Chemin_Base_Commun;

        /// <summary>The program's own copy of the base, put back where the town base is not valid.</summary>
        static string PathCommunDossier => Application.StartupPath;
        static readonly string sFichier = Fonctions_BDD.OU.Nom_Base_Commun;

        /// <summary>True when the file is a SQLite base that holds the towns' table.</summary>
        static bool Controle_Base_SQL(string fichier)
        {
            if (!System.IO.File.Exists(fichier))
                return false;
            try
            {
                using (var connexion = new SQLiteConnection("Data Source=" + fichier + ";Read Only=True"))
                {
                    connexion.Open();
                    var commande = new SQLiteCommand("SELECT count(*) FROM sqlite_master WHERE type='table' AND name='liste_commune_cp'", connexion);
                    return Convert.ToInt32(commande.ExecuteScalar()) == 1;
                }
            }
            catch (SQLiteException)
            {
                return false;
            }
        }

        static void CopyFile(string source, string destination, bool remplacer) => System.IO.File.Copy(source, destination, remplacer);

        static void PatienterMethode1(int millisecondes) => System.Threading.Thread.Sleep(millisecondes);

        static bool DB_Connexion(SQLiteConnection connexion)
        {
            try
            {
                connexion.Open();
                return true;
            }
            catch (SQLiteException ex)
            {
                Mdl_Debug.Message_erreur(ex.Message, ex);
                return false;
            }
        }

        static bool DB_Deconnexion(SQLiteConnection connexion)
        {
            connexion.Close();
            return true;
        }

        /// <summary>The answer of the web service (text), "" when it cannot be reached.</summary>
        static string Get_API_Gouv(string adresse)
        {
            try
            {
                using (var client = new HttpClient { Timeout = TimeSpan.FromSeconds(10) })
                    return client.GetStringAsync(adresse).Result;
            }
            catch (Exception ex) when (ex is HttpRequestException || ex is AggregateException || ex is TaskCanceledException)
            {
                return "";
            }
        }

        /// <summary>The commands on the town base.</summary>
        static class Donnee_SQLite_Tools
        {
            internal static SQLiteCommand Interroger_Database() => new SQLiteCommand(new SQLiteConnection("Data Source=" + Fichier_CPVille));
        }
    }

    /// <summary>A row of the towns' grid.</summary>
    public class clsDTGV_Villes
    {
        public string CodePostal { get; set; }
        public string Ville { get; set; }
        public string Pays { get; set; }
    }

    public static class C_General_CP_Ville
    {
        /// <summary>The postal code and town of an entry (C_General_CP.CP and Ville, under the names its readers give them).</summary>
        extension(C_General_CP cp)
        {
            public string _cp { get => cp.CP; set => cp.CP = value; }
            public string ville { get => cp.Ville; set => cp.Ville = value; }
        }

        /// <summary>The country as the town base names it: its name in lower case.</summary>
        extension(C_Langues_Logiciel.C_Pays_Logiciel pays)
        {
            public string Pays_Lowercase => pays.ToString().ToLowerInvariant();
        }
    }
}

namespace Torlavo.Fonction_Communes.Classes
{
    /// <summary>The countries that the program knows (C_Langues_Logiciel.C_Pays_Logiciel).</summary>
    public static class C_Pays
    {
        /// <summary>The country of a name (case ignored); the program's country when the name is none.</summary>
        public static C_Langues_Logiciel.C_Pays_Logiciel Rechercher_tab_Nom_pays(string nom)
        {
            return Enum.TryParse((nom ?? "").Trim(), true, out C_Langues_Logiciel.C_Pays_Logiciel pays) && Enum.IsDefined(typeof(C_Langues_Logiciel.C_Pays_Logiciel), pays) ? pays : C_Langues_Logiciel.Pays_Programme;
        }

        /// <summary>The countries for a list (ID: the country, shown by its name), France first.</summary>
        public static List<C_Pays_Nom> Pays_traduction_liste()
        {
            return Enum.GetValues(typeof(C_Langues_Logiciel.C_Pays_Logiciel)).Cast<C_Langues_Logiciel.C_Pays_Logiciel>().Select(p => new C_Pays_Nom { ID = p }).ToList();
        }
    }

    public class C_Pays_Nom
    {
        public C_Langues_Logiciel.C_Pays_Logiciel ID { get; set; }
        public override string ToString() => ID.ToString();
    }
}
