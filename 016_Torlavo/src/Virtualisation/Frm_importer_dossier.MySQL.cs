// What the window of dossiers to import (Frm_importer_dossier) calls:
// - its link to the MySQL base of the dossiers (com_mysql over the connection bdd_rensanor): the connection string is
//   the program's MySQL server (Torlavo.Fonctions_Modules.BDD), whose base, user and password it hands on;
// - its numbered query text (requete): a hidden text, of which no decoded text is given ("" stops the refresh);
// - its trace (EmettreTraceLog, the levels of C_Logs) into the program's log, and the Access-style helpers of fr_mgl;
// - the texts of its language (the language's menus and window), over C_Traduction_Formulaires.
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using Serilog;
using Serilog.Events;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public partial class Frm_importer_dossier
    {
        private readonly MySqlConnection bdd_rensanor = new MySqlConnection();

        private readonly C_Com_MySQL com_mysql = new C_Com_MySQL();

        private string requete(long numero)
        {
            return "";
        }

        private static void EmettreTraceLog(int niveau, string texte)
        {
            Log.Write(niveau == C_Logs.Const_NV_VerboseInfo ? LogEventLevel.Verbose : LogEventLevel.Information, texte);
        }
    }

    internal static class C_Logs
    {
        internal const int Const_NV_info = 1;
        internal const int Const_NV_VerboseInfo = 2;
    }

    internal static class fr_mgl
    {
        internal const string crlf = "\r\n";

        /// <summary>The value, or the default when it is null or a database null.</summary>
        internal static string NZ(object valeur, string defaut) => valeur == null || valeur is System.DBNull ? defaut : valeur.ToString();

        internal static object NZ(object valeur, long defaut) => valeur == null || valeur is System.DBNull || valeur.ToString() == "" ? defaut : valeur;
    }

    /// <summary>The link to the dossiers' MySQL base: its command, its fields and the account it opens with.</summary>
    internal class C_Com_MySQL
    {
        internal readonly string requete_select_dossier_a_integrer = "select * from dossier";

        internal string dbconnectionstring => Torlavo.Fonctions_Modules.BDD.Chaine_Connexion;

        internal MySqlCommand CommandeMySql;

        private MySqlConnectionStringBuilder Compte => new MySqlConnectionStringBuilder(dbconnectionstring);

        internal C_Societe lblSociete => new C_Societe { BaseDonnees = Compte.Database };

        internal string MotDePasse => Compte.Password;

        internal string m_Utilisateur => Compte.UserID;

        internal string UID => Compte.UserID;

        /// <summary>Opens the base (when closed) and makes the command of the query on it.</summary>
        internal void reception_com_set(MySqlConnection bdd, string requete, string chaine_connexion)
        {
            if (bdd.State != System.Data.ConnectionState.Open)
            {
                bdd.ConnectionString = chaine_connexion;
                bdd.Open();
            }
            CommandeMySql = new MySqlCommand(requete, bdd);
        }

        internal object GetField(ref MySqlDataReader lecteur, int colonne) => lecteur.IsDBNull(colonne) ? null : lecteur.GetValue(colonne);

        internal void execution_commande_mysql(MySqlConnection bdd, string requete)
        {
            reception_com_set(bdd, requete, dbconnectionstring);
            CommandeMySql.ExecuteNonQuery();
        }

        internal class C_Societe
        {
            internal string BaseDonnees;
            internal long IDDML;
        }
    }

    /// <summary>The language's texts of a window and of its menus, as this window asks them.</summary>
    internal static class C_Langue_Logiciel_Menus
    {
        extension(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
            internal C_Langues_Logiciel.C_Langue_Logiciel Langue_logiciel => _Langue;

            /// <summary>The menu's items take the texts of the language under the menu's key.</summary>
            internal void Traduction_TextBoxMenu(string cle, ContextMenuStrip menu)
            {
                if (menu == null) return;
                foreach (ToolStripItem element in menu.Items)
                    element.Text = _Langue.Texte(cle + "." + element.Name) ?? element.Text;
            }

            internal void Traduction_ButtonMenu(string cle, ContextMenuStrip menu) => _Langue.Traduction_TextBoxMenu(cle, menu);

            internal void Init_nouveau_composant(Control fenetre, string nom, C_Langues_Logiciel.C_Langue_Logiciel langue) => langue.Traduire(fenetre, nom);

            /// <summary>The menus are those of the window (its context menus, translated above): none to make.</summary>
            internal void Generer_les_menus()
            {
            }

            /// <summary>No text is missing from the table: none to report.</summary>
            internal void Recherche_Anomalie()
            {
            }
        }
    }
}
