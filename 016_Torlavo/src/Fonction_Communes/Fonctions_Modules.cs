using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using ConstDeclarations;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;

namespace Torlavo.Fonctions_Modules
{
    /// <summary>
    /// The module that the electricity and CREP reference lists read their rows through: the
    /// reference server is a MySQL base.
    /// </summary>
    public static class BDD
    {
        public const string Variable_Connexion = "TORLAVO_MYSQL";

        private static string _Chaine_Connexion = "";

        /// <summary>
        /// The connection to the reference server: the setting TORLAVO_MYSQL when given, else the
        /// server of this machine.
        /// </summary>
        public static string Chaine_Connexion
        {
            get
            {
                if (_Chaine_Connexion != "")
                    return _Chaine_Connexion;
                string reglage = Environment.GetEnvironmentVariable(Variable_Connexion);
                return string.IsNullOrEmpty(reglage) ? "server=127.0.0.1;port=3306;uid=torlavo;pwd=;database=torlavo;SslMode=None" : reglage;
            }
            set { _Chaine_Connexion = value ?? ""; }
        }

        /// <summary>
        /// Runs the query on the reference server; the connection closes with the reader.
        /// </summary>
        public static MySqlDataReader Message_SQL(string requete)
        {
            var connexion = new MySqlConnection(Chaine_Connexion);
            try
            {
                connexion.Open();
                return new MySqlCommand(requete, connexion).ExecuteReader(CommandBehavior.CloseConnection);
            }
            catch
            {
                connexion.Dispose();
                throw;
            }
        }
    }

    /// <summary>The choice of base of the lists: ForceSQLite sends them to the common SQLite base.</summary>
    public static class C1
    {
        public static bool ForceSQLite = false;
    }

    /// <summary>The program's Access base: "Error" while there is none (Access has no provider here).</summary>
    public static class Module_Princ
    {
        public static string Chemin_Base_Accdb = "Error";
    }

    /// <summary>The program's run mode: modeTest while it runs under test.</summary>
    public static class Program
    {
        public static bool modeTest = false;
    }

    /// <summary>
    /// The SQLite path of the lists: the result of a SELECT on the common base, as the JSON text
    /// that a list view shows.
    /// </summary>
    public static class Http
    {
        public static string Envoyer_Resultat_SELECT_vers_listview_Json_String(string requete, string nom_liste, bool modeTest)
        {
            var table = new DataTable(nom_liste);
            using (var connexion = new SQLiteConnection(Fonctions_BDD.OU.Db_Commun_SQLite))
            using (var adaptateur = new SQLiteDataAdapter(requete, connexion))
                adaptateur.Fill(table);
            return JsonConvert.SerializeObject(table, modeTest ? Formatting.Indented : Formatting.None);
        }
    }
}

namespace Torlavo.imports
{
    /// <summary>
    /// The loader of the reference lists read whole from the reference server: each row becomes
    /// an object whose properties take the columns of the same name.
    /// </summary>
    public static class Fonctions
    {
        public static List<T> getAll<T>(string requete, string nom_table) where T : new()
        {
            var liste = new List<T>();
            var proprietes = new Dictionary<string, System.Reflection.PropertyInfo>(StringComparer.OrdinalIgnoreCase);
            foreach (var propriete in typeof(T).GetProperties())
                if (propriete.CanWrite)
                    proprietes[propriete.Name] = propriete;
            using (MySqlDataReader lecteur = Torlavo.Fonctions_Modules.BDD.Message_SQL(requete))
            {
                while (lecteur.Read())
                {
                    var ligne = new T();
                    for (int i = 0; i < lecteur.FieldCount; i++)
                    {
                        System.Reflection.PropertyInfo propriete;
                        if (lecteur.IsDBNull(i) || !proprietes.TryGetValue(lecteur.GetName(i), out propriete))
                            continue;
                        Type type = Nullable.GetUnderlyingType(propriete.PropertyType) ?? propriete.PropertyType;
                        propriete.SetValue(ligne, Convert.ChangeType(lecteur.GetValue(i), type, System.Globalization.CultureInfo.InvariantCulture));
                    }
                    liste.Add(ligne);
                }
            }
            return liste;
        }
    }
}
