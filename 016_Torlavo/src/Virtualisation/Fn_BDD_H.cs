using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Data.SQLite;
using MySql.Data.MySqlClient;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Used by C_Donnees_Dossier.ChargerDossierNo_FROM_BDD: the ADO.NET steps of a read of the central
    /// base, SQLite (a file) or MySQL (the reference server of Torlavo.Fonctions_Modules.BDD).
    /// </summary>
    public static class Fn_BDD_H
    {
        /// <summary>Whether the texts joined make a text at all (the caller quotes the dossier number when they do).</summary>
        public static bool Concat(string debut, string milieu, string fin)
        {
            return (debut + milieu + fin).Length > 0;
        }

        public static DbProviderFactory SetupAdoConfig(string nom_fournisseur)
        {
            return nom_fournisseur == C_Donnees_Dossier_Var.C_Glo_LibMySQLdbProviderName ? (DbProviderFactory)MySqlClientFactory.Instance : SQLiteFactory.Instance;
        }

        /// <summary>A connection (not opened) to the base: a SQLite file, or the MySQL server.</summary>
        public static DbConnection SetupConnectionWithADOnet(ref DbProviderFactory fournisseur, string chemin_base)
        {
            DbConnection connexion = fournisseur.CreateConnection();
            connexion.ConnectionString = fournisseur is MySqlClientFactory ? BDD.Chaine_Connexion : "Data Source=" + chemin_base.Replace(@"\\", @"\") + ";FailIfMissing=True";
            return connexion;
        }

        /// <summary>A command on the connection, opened if it is closed, with the parameters given (by name and value).</summary>
        public static DbCommand CreateCommandWithADOnet(ref DbProviderFactory fournisseur, DbConnection connexion, string sql, ref DbTransaction transaction, ref List<SqlParameter> parametres)
        {
            if (connexion.State != ConnectionState.Open)
                connexion.Open();
            DbCommand commande = connexion.CreateCommand();
            commande.CommandText = sql;
            commande.Transaction = transaction;
            foreach (SqlParameter p in parametres ?? new List<SqlParameter>())
            {
                DbParameter parametre = commande.CreateParameter();
                parametre.ParameterName = p.ParameterName;
                parametre.Value = p.Value ?? DBNull.Value;
                commande.Parameters.Add(parametre);
            }
            return commande;
        }

        private static object Champ(string nom, DbDataReader lecteur)
        {
            for (int i = 0; i < lecteur.FieldCount; i++)
                if (string.Equals(lecteur.GetName(i), nom, StringComparison.OrdinalIgnoreCase))
                    return lecteur.IsDBNull(i) ? null : lecteur.GetValue(i);
            return null;
        }

        /// <summary>The field as a text; "" when the row lacks it or it is null.</summary>
        public static string GetField_s(string nom, ref DbDataReader lecteur) => Convert.ToString(Champ(nom, lecteur)) ?? "";

        /// <summary>The field as a whole number; 0 when missing, null or not a number.</summary>
        public static int GetField_i(string nom, ref DbDataReader lecteur) => int.TryParse(Convert.ToString(Champ(nom, lecteur)), out int n) ? n : 0;

        /// <summary>The field as a yes/no: true for true, "True" or a number other than 0.</summary>
        public static bool GetField_b(string nom, ref DbDataReader lecteur)
        {
            string texte = Convert.ToString(Champ(nom, lecteur));
            return bool.TryParse(texte, out bool b) ? b : long.TryParse(texte, out long n) && n != 0;
        }

        /// <summary>Whether the table holds a row whose column has the value given.</summary>
        public static bool FindIfExist(DbConnection connexion, string sql, string table, string colonne, string valeur)
        {
            if (connexion.State != ConnectionState.Open)
                connexion.Open();
            using (DbCommand commande = connexion.CreateCommand())
            {
                commande.CommandText = "SELECT COUNT(*) FROM `" + table.Replace("`", "``") + "` WHERE `" + colonne.Replace("`", "``") + "` = @valeur";
                DbParameter parametre = commande.CreateParameter();
                parametre.ParameterName = "@valeur";
                parametre.Value = valeur ?? "";
                commande.Parameters.Add(parametre);
                return Convert.ToInt64(commande.ExecuteScalar()) > 0;
            }
        }
    }
}
