// A row of the French towns' climate table (pour_general_cp in the common SQLite base), as
// Liste_General_CP_FR reads it, and the resource texts it asks for.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;

namespace Torlavo.OutilsADP.Common
{
    /// <summary>The program's resource texts: there are none, so a text is "".</summary>
    public static class Ressources
    {
        public static string Get(string clef) => "";
    }
}

namespace Torlavo.OutilsADP.Common.BDD.Controlleur
{
    public class pour_general_cp
    {
        public string id { get; set; }
        public string nom_ville { get; set; }
        public string id_commune_insee { get; set; }
        public string nom { get; set; }
        public string surface { get; set; }
        public string pop_ulobby { get; set; }
        public string nom_dept { get; set; }
        public string nom_arrond { get; set; }
        public string nom_com_rat { get; set; }
        public string alt_max { get; set; }
        public string alt_dispo { get; set; }
        public string zclim { get; set; }
        public string iclim_tv { get; set; }
        public string edi_iva_cp { get; set; }
        public string str_iclim_tv { get; set; }
        public string ean { get; set; }
        public string HH_hiverJ_maisonInt_maisonBasse_appInt_appBas { get; set; }
        public string DH_hiverJ_maisonInt_maisonBasse_appInt_appBas { get; set; }
        public string Cdeg_ref_hive_maisonInt_maisonBasse_appInt_appBas { get; set; }
        public string tbase { get; set; }
        public string tbase_hsr_thr_e949 { get; set; }
        public string tbase_hr_thr_e949 { get; set; }
        public string tbase1 { get; set; }
        public string tbase2 { get; set; }
        public string tbase3 { get; set; }
        public string text { get; set; }
        public string valeurcirconebh { get; set; }
        public string valeurcirconeh { get; set; }
        public string valeurcirconemh { get; set; }
        public string valeurcirconemt { get; set; }
        public string valeurcirconet { get; set; }

        /// <summary>Every row of the table of the common base, in the order of its ids; a column takes the property of its name.</summary>
        public static List<pour_general_cp> SelectAll()
        {
            var table = new DataTable();
            using (var connexion = new SQLiteConnection(ConstDeclarations.Fonctions_BDD.OU.Db_Commun_SQLite))
            using (var adaptateur = new SQLiteDataAdapter("SELECT * FROM pour_general_cp ORDER BY CAST(id AS INTEGER)", connexion))
                adaptateur.Fill(table);
            var liste = new List<pour_general_cp>();
            foreach (DataRow ligne in table.Rows)
            {
                var ville = new pour_general_cp();
                foreach (DataColumn colonne in table.Columns)
                {
                    var propriete = typeof(pour_general_cp).GetProperty(colonne.ColumnName);
                    if (propriete != null && ligne[colonne] != DBNull.Value)
                        propriete.SetValue(ville, Convert.ToString(ligne[colonne], System.Globalization.CultureInfo.InvariantCulture));
                }
                liste.Add(ville);
            }
            return liste;
        }
    }
}
