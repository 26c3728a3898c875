// The shared query object of the Virtualisation lists (used by Personnalisation_par_*, Classe_Benchmark2,
// Croquis): the SQL text is set in Code_MySql.Sql,
// then run on one of the connections of label_Licience_Ok_0_0_1 (TableBDD reads, Query writes) or read
// cell by cell through Serveur_Database. Every connection reaches the MySQL reference server of
// Torlavo.Fonctions_Modules.BDD (TORLAVO_MYSQL, else MariaDB on this machine).
using System;
using System.Data;
using System.IO;
using MySql.Data.MySqlClient;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    /// <summary>The base a connection works on.</summary>
    public enum en_type_base
    {
        BDD_TorlaVo,
        BDD_Torlavo_Reader,
    }

    /// <summary>The SQL text that the next read or write runs.</summary>
    public static class Code_MySql
    {
        public static string Sql = "";
    }

    /// <summary>One connection to the reference server.</summary>
    public partial class C_Connexion_BDD
    {
        public en_type_base Type_base = en_type_base.BDD_TorlaVo;

        /// <summary>The rows that Code_MySql.Sql selects.</summary>
        public DataTable TableBDD(bool afficher_erreur)
        {
            var table = new DataTable();
            using (var connexion = new MySqlConnection(Torlavo.Fonctions_Modules.BDD.Chaine_Connexion))
            using (var adaptateur = new MySqlDataAdapter(Code_MySql.Sql, connexion))
                adaptateur.Fill(table);
            return table;
        }

        /// <summary>Runs Code_MySql.Sql; false when the server refused it (the callers try again).</summary>
        public bool Query(bool afficher_erreur, bool attendre)
        {
            try
            {
                using (var connexion = new MySqlConnection(Torlavo.Fonctions_Modules.BDD.Chaine_Connexion))
                {
                    connexion.Open();
                    new MySqlCommand(Code_MySql.Sql, connexion).ExecuteNonQuery();
                }
                return true;
            }
            catch (MySqlException ex)
            {
                if (afficher_erreur)
                    Mdl_Debug.Message_erreur(ex.Message, ex);
                return false;
            }
        }
    }

    public partial class C_Connexion_BDD
    {
        /// <summary>
        /// Writes the picture of a column of the first row that Code_MySql.Sql selects to a file: the column holds the
        /// picture itself (bytes) or the path of its file.
        /// </summary>
        public void GetAllDataToBMP(object controle, bool afficher_erreur, string colonne, string fichier)
        {
            DataTable table = TableBDD(afficher_erreur);
            if (table.Rows.Count == 0 || table.Rows[0][colonne] == DBNull.Value)
                return;
            object valeur = table.Rows[0][colonne];
            if (valeur is byte[] octets)
                File.WriteAllBytes(fichier, octets);
            else if (File.Exists(Convert.ToString(valeur)) && Path.GetFullPath(Convert.ToString(valeur)) != Path.GetFullPath(fichier))
                File.Copy(Convert.ToString(valeur), fichier, true);
        }
    }

    /// <summary>The connections of the program: the main one, the sales staff's and the criteria's.</summary>
    public static class label_Licience_Ok_0_0_1
    {
        public static readonly C_Connexion_BDD M_BDD = new C_Connexion_BDD();
        public static readonly C_Connexion_BDD M_BDD_COMMERCIALE = new C_Connexion_BDD();
        public static readonly C_Connexion_BDD M_BDD_MULTICRITERE = new C_Connexion_BDD();
    }

    /// <summary>One cell of the rows that Code_MySql.Sql selects ("" or 0 where there is none).</summary>
    public static class Serveur_Database
    {
        static object Cellule(int ligne, string colonne)
        {
            DataTable table = label_Licience_Ok_0_0_1.M_BDD.TableBDD(false);
            return ligne < table.Rows.Count ? table.Rows[ligne][colonne] : DBNull.Value;
        }

        public static string String_Bdd(int ligne, string colonne)
        {
            object valeur = Cellule(ligne, colonne);
            return valeur == DBNull.Value ? "" : Convert.ToString(valeur);
        }

        public static long Long_Bdd(int ligne, string colonne)
        {
            object valeur = Cellule(ligne, colonne);
            return valeur == DBNull.Value ? 0 : Convert.ToInt64(valeur);
        }
    }

    /// <summary>A folder of the program, as its callers join it: without its last separator.</summary>
    public class C_Repertoire_Logiciel
    {
        readonly Func<string> _chemin;
        public C_Repertoire_Logiciel(Func<string> chemin) { _chemin = chemin; }
        public string Trim_path_end => (_chemin() ?? "").TrimEnd('\\', '/');
    }

    /// <summary>The program's folders.</summary>
    public static class ComPTorlaVo
    {
        /// <summary>The work folder (its Modele folder holds the models): the program's data folder.</summary>
        public static readonly C_Repertoire_Logiciel RepertoireTravaux = new C_Repertoire_Logiciel(() => Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag);

        /// <summary>The program's folder (where the sketch pictures are kept).</summary>
        public static readonly C_Repertoire_Logiciel RepertoireLogiciel = new C_Repertoire_Logiciel(() => System.Windows.Forms.Application.StartupPath);

        /// <summary>The folder of the record cards' files: the program's data folder.</summary>
        public static readonly C_Repertoire_Logiciel RepertoireFiches = new C_Repertoire_Logiciel(() => Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag);
    }

    /// <summary>Fixed texts of the asbestos lists.</summary>
    public static class Torlavo_Chaines_Fixes_et_Variables
    {
        public const string Divers_Flocage_1_Pulverisation = "Flocage par pulvérisation";
        public const string Divers_Flocage_2_Projection = "Flocage par projection";
        public const string Divers_Flocage_3_Coincé_Non_Coincé = "Coincé / non coincé";
    }

    /// <summary>List helpers of the grids.</summary>
    public static class DGR_Comp
    {
        /// <summary>The position of an element in a list, -1 when it is not there.</summary>
        public static int Renvoi_index_element_dans_liste(string element, bool respecter_casse, System.Collections.Generic.List<string> liste)
        {
            return liste.FindIndex(e => string.Equals(e, element, respecter_casse ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase));
        }
    }

    public static class Operation
    {
        /// <summary>The lists read whole from the table that their class names (C_X reads X).</summary>
        public static class C_OperationsCaldeTix
        {
            public static System.Collections.Generic.List<T> getSelectAll<T>() where T : new()
            {
                string table = typeof(T).Name.StartsWith("C_") ? typeof(T).Name.Substring(2) : typeof(T).Name;
                return Torlavo.imports.Fonctions.getAll<T>("SELECT * FROM `" + table + "`", table);
            }
        }
    }

    /// <summary>The program's own base on the reference server.</summary>
    public static class C_Global
    {
        public static readonly C_Connexion_Interne connexion_Interne = new C_Connexion_Interne();

        public static string Base_de_donnee_Nom_interne => new MySqlConnectionStringBuilder(Torlavo.Fonctions_Modules.BDD.Chaine_Connexion).Database;
    }

    public class C_Connexion_Interne
    {
        /// <summary>Fills the table with the rows the query selects; null when the server refused it.</summary>
        public DataTable bd_Recordset(ref DataTable table, string requete)
        {
            try
            {
                using (var connexion = new MySqlConnection(Torlavo.Fonctions_Modules.BDD.Chaine_Connexion))
                using (var adaptateur = new MySqlDataAdapter(requete, connexion))
                    adaptateur.Fill(table);
                return table;
            }
            catch (MySqlException ex)
            {
                Mdl_Debug.Message_erreur(ex.Message, ex);
                return null;
            }
        }
    }

    public static class C_Fonction
    {
        /// <summary>A text read from a base, without its surrounding blanks and control characters.</summary>
        public static string Nettoyer_chaine(string texte)
        {
            if (texte == null) return "";
            var sortie = new System.Text.StringBuilder();
            foreach (char c in texte)
                if (!char.IsControl(c)) sortie.Append(c);
            return sortie.ToString().Trim();
        }
    }
}
