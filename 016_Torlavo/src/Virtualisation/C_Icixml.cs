// What the translated windows of Virtualisation read (Frm_Edition_Meteo and Frame_Avertissement_Fil_Rouge):
// the program's description table, the
// texts of a window's controls in a language, the markers of a choice inside a text and the fixed
// texts by language. There is no translation table: a control keeps its designer text.
using System.Data;
using System.Data.SQLite;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public static class SQL_Listing
    {
        /// <summary>Fills the table with the rows of the table of that name in the common base (left empty when the base has none).</summary>
        public static void GetTable(string nom_table, DataTable table)
        {
            try
            {
                using (var connexion = new SQLiteConnection(ConstDeclarations.Fonctions_BDD.OU.Db_Commun_SQLite))
                using (var adaptateur = new SQLiteDataAdapter("SELECT * FROM \"" + nom_table.Replace("\"", "\"\"") + "\"", connexion))
                    adaptateur.Fill(table);
            }
            catch (SQLiteException ex)
            {
                Mdl_Debug.Message_erreur(ex.Message, ex);
            }
        }
    }

    public static class C_Langue_Textes
    {
        /// <summary>The texts of the dossier-number and base-migration windows (the same in every language: there is no translation table).</summary>
        extension(C_Langues_Logiciel.C_Langue_Logiciel langue)
        {
            public string btnchanger_num => "Générer un numéro";
            public string Ctc_lbl_nouveau_num_dossier => "Nouveau numéro de dossier";
            public string Ctc_lbl_nouveau_num_dossier_attention => "Attention : le dossier changera de numéro";
            public string lbl_traduction1 => "Migration de la base vers SQLite en cours";
        }

        /// <summary>
        /// The texts of a control of a window in the language (index 1: its text), from the windows' translation table
        /// (C_Traduction_Formulaires, key "window.control"); null when there is no translation.
        /// </summary>
        public static string[] GetArray(this C_Langues_Logiciel.C_Langue_Logiciel langue, string fenetre, string controle, string filtre)
        {
            string texte = langue.Texte(fenetre + "." + controle);
            return texte == null ? null : new[] { controle, texte };
        }
    }

    public static class C_Icixml
    {
        /// <summary>The markers around a choice inserted in a text.</summary>
        public const string cst_deb_icixml_selection = "<icixml_selection>";
        public const string cst_fin_icixml_selection = "</icixml_selection>";

        /// <summary>The text of a control's texts (index 1), "" when there is none.</summary>
        public static string ExtractTexteFromTableau(string[] tableau) => tableau != null && tableau.Length > 1 ? tableau[1] ?? "" : "";
    }

    public static class Traduction_Langue
    {
        /// <summary>A fixed French text in the language named: the text itself, there is no translation table.</summary>
        public static string Retourner_Texte(string texte, object langue) => texte;
    }

    public static class C_Fonction_Majuscule_Fr_Virtualisation
    {
        /// <summary>
        /// Whether the text holds a key ("key#text"); if so charge takes the whole, which the caller splits.
        /// </summary>
        public static bool? Get_Cle_Bien(string texte, ref string charge, string table, string champ)
        {
            if (string.IsNullOrEmpty(texte) || !texte.Contains("#"))
                return false;
            charge = texte;
            return true;
        }
    }
}
