using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Globalization;
using ConstDeclarations;

namespace Torlavo.mDPE
{
    /// <summary>
    /// The comparisons that the lookups of C_Constantes_DPE put on a column.
    /// </summary>
    internal static class Liaison
    {
        internal enum eOperateurSql
        {
            Est_egal,
            Commence_par,
            Est_dans_la_plage_calendaire
        }
    }

    /// <summary>
    /// A lookup in the table PT_Deperdition of the common SQLite base (the U values of walls,
    /// floors and ceilings by insulation and year; schema in BDD/DPE_SQLite.sql): the field read,
    /// then the conditions on the row; FirstValueAsDouble gives the field of the first row that
    /// meets them all, NaN when none does.
    /// </summary>
    class V_PT_Deperdition
    {
        private const string Table = "PT_Deperdition";
        private string champ = "codte";
        private readonly List<(Liaison.eOperateurSql Operateur, string Colonne, string Valeur)> conditions = new List<(Liaison.eOperateurSql, string, string)>();

        /// <summary>Reads the field champ, whatever the edition of the table.</summary>
        public void WhereAndFields(string champ)
        {
            this.champ = champ;
            conditions.Clear();
        }

        /// <summary>Reads the U value (codte) in the 2013 edition of the table.</summary>
        public void WhereAndFieldsVersion13()
        {
            WhereAndFields("codte");
            conditions.Add((Liaison.eOperateurSql.Est_egal, "version", "13"));
        }

        public void AddWhere(Liaison.eOperateurSql operateur, string colonne, string valeur, string type) => conditions.Add((operateur, colonne, valeur));

        public void AddWhereYear(Liaison.eOperateurSql operateur, string colonne, string valeur, string type) => conditions.Add((operateur, colonne, valeur));

        public void AddWhereAnnee(Liaison.eOperateurSql operateur, string colonne, string valeur, string type) => conditions.Add((operateur, colonne, valeur));

        public double FirstValueAsDouble()
        {
            using (SQLiteConnection cnn = new SQLiteConnection(Fonctions_BDD.OU.Db_Commun_SQLite))
            {
                cnn.Open();
                using (SQLiteCommand cmd = new SQLiteCommand("SELECT * FROM " + Table, cnn))
                using (SQLiteDataReader dr = cmd.ExecuteReader())
                {
                    while (dr.Read())
                    {
                        if (conditions.TrueForAll(c => Verifie(c.Operateur, Convert.ToString(dr[c.Colonne]), c.Valeur)))
                            return double.Parse(Convert.ToString(dr[champ]).Replace(',', '.'), CultureInfo.InvariantCulture);
                    }
                }
            }
            return double.NaN;
        }

        /// <summary>
        /// A calendar range is written "1975-1977", "-1974" or "2013-" (an open end has no limit).
        /// </summary>
        private static bool Verifie(Liaison.eOperateurSql operateur, string valeur_ligne, string valeur)
        {
            switch (operateur)
            {
                case Liaison.eOperateurSql.Commence_par:
                    return valeur != null && valeur_ligne.StartsWith(valeur, StringComparison.Ordinal);
                case Liaison.eOperateurSql.Est_dans_la_plage_calendaire:
                    string[] bornes = valeur_ligne.Split('-');
                    if (bornes.Length != 2 || !int.TryParse(valeur, out int annee)) return false;
                    return (bornes[0].Trim() == "" || int.Parse(bornes[0]) <= annee) && (bornes[1].Trim() == "" || annee <= int.Parse(bornes[1]));
                default:
                    return valeur_ligne == valeur;
            }
        }
    }
}
