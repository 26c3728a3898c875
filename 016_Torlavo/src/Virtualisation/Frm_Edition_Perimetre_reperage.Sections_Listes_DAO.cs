// What the window of the survey's perimeter (Frm_Edition_Perimetre_reperage) calls:
// the state of the sections being worked on (V_Constante_public_generale, str, user), its lists (V_Chargements_des_listes:
// the table of each list in the master file), the master file itself, an Access base read through DAO (V_DAO, m_DAO,
// m_Rs over OLE DB: no provider under Mono, so opening it fails there), its numbered texts (V_Langue: all ""),
// the CSV files of the sections (VB_Ecrire_Tableau_dans_Fichier, V_Lire_DPE_FicCSV), its progress window
// (Frm_DegradeCouleur) and the name under which it gives French (LGL_Francais).
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    internal partial class Frm_Edition_Perimetre_reperage
    {
        private readonly SaveFileDialog Openfilesave = new SaveFileDialog();

        private C_Recordset_DAO m_Rs;

        private static C_DAO m_DAO => V_DAO.Moteur;

        private static readonly C_Textes_Numerotes V_Langue = new C_Textes_Numerotes();

        private static C_Utilisateur_Sections user => C_Utilisateur_Sections.Courant;

        private static C_Etude_Sections str => C_Etude_Sections.Courante;

        private static string NomProg() => Application.ProductName;

        private static void VB_Erase_Array(ref List<string> tableau) => tableau.Clear();

        private static void VB_Ecrire_Tableau_dans_Fichier(string fichier) => File.WriteAllLines(fichier, user.strArray);
    }

    /// <summary>The numbered texts of the language: every one is empty.</summary>
    internal class C_Textes_Numerotes
    {
        internal string V_Langue(int numero, C_Langues_Logiciel.C_Langue_Logiciel langue, string insere = "") => "";
    }

    internal static class C_Langue_Logiciel_LGL
    {
        extension(C_Langues_Logiciel.C_Langue_Logiciel)
        {
            /// <summary>French, under the name the sections' windows give it.</summary>
            internal static C_Langues_Logiciel.C_Langue_Logiciel LGL_Francais => C_Langues_Logiciel.C_Langue_Logiciel.Francais;
        }
    }

    /// <summary>The state of the sections' survey.</summary>
    internal static class V_Constante_public_generale
    {
        internal static bool m_Chargement_En_Cours;
        internal static bool gb_rt2012_Perimetre_Inclus_ou_Detail;
        internal static bool gb_Diplay_Liste_Section_Rep;
        internal static string[] glst_Liste_Section_a_traiter_Repere = new string[0];
    }

    /// <summary>The study in hand: the user's first name and its master file (an Access base).</summary>
    internal class C_Etude_Sections
    {
        internal static readonly C_Etude_Sections Courante = new C_Etude_Sections();
        internal string m_prenom = "";
        internal string m_FichierMaitre = "";
    }

    /// <summary>The user's folder and the lines being read or written.</summary>
    internal class C_Utilisateur_Sections
    {
        internal static readonly C_Utilisateur_Sections Courant = new C_Utilisateur_Sections();
        internal string V_Repertoire_Courant = AppDomain.CurrentDomain.BaseDirectory;
        internal List<string> strArray = new List<string>();
        internal List<string> strlarge = new List<string>();
    }

    internal static class Frm_Evaluation_Bat_Edition
    {
        internal static bool m_bInitFormEnCours;
    }

    internal enum LancementType
    {
        LISTE_SECTION_DE_COMBLES,
        LISTE_ETAT,
        LISTE_CHAUFFAGE_CFT_de_Ch,
        LISTE_CHAUFFAGE_CFT_de_cfe,
        LISTE_ECS_CFT_sans_Ch,
        LISTE_REPERE
    }

    /// <summary>The lists of the sections' windows: the first column of the master file's table named after the list.</summary>
    internal static class V_Chargements_des_listes
    {
        internal static void C_Remplir_Liste_virtualisation_v2(LancementType liste, ComboBox combo, object filtre, object ordre)
        {
            V_DAO.C_Init_DAO();
            V_DAO.Moteur.OpenDatabase(C_Etude_Sections.Courante.m_FichierMaitre);
            C_Recordset_DAO lignes = V_DAO.Moteur.OpenRecordset("SELECT * FROM " + liste);
            for (; !lignes.EOF; lignes.MoveNext())
                combo.Items.Add(Convert.ToString(lignes.Ligne[0]));
            lignes.Close();
            V_DAO.Moteur.Close();
        }

        internal static void C_Remplir_dropdown_virtualisation_v2(LancementType liste, ComboBox combo, object filtre, object ordre, string premier, int selection)
        {
            combo.Items.Clear();
            combo.Items.Add(premier);
            C_Remplir_Liste_virtualisation_v2(liste, combo, filtre, ordre);
            combo.SelectedIndex = Math.Min(selection, combo.Items.Count - 1);
        }
    }

    internal static class V_DAO
    {
        internal static C_DAO Moteur;

        internal static void C_Init_DAO() => Moteur = new C_DAO();
    }

    /// <summary>An Access base read through OLE DB.</summary>
    internal class C_DAO
    {
        private OleDbConnection connexion;

        internal void OpenDatabase(string fichier)
        {
            connexion = new OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + fichier);
            connexion.Open();
        }

        internal C_Recordset_DAO OpenRecordset(string requete)
        {
            var table = new DataTable();
            new OleDbDataAdapter(requete, connexion).Fill(table);
            return new C_Recordset_DAO(table);
        }

        internal void Close() => connexion?.Close();
    }

    /// <summary>The rows of a query, read one after the other.</summary>
    internal class C_Recordset_DAO
    {
        private readonly DataTable table;

        internal C_Recordset_DAO(DataTable table) => this.table = table;

        internal int AbsolutePosition { get; private set; }

        internal int RecordCount => table.Rows.Count;

        internal bool EOF => AbsolutePosition >= table.Rows.Count;

        internal DataRow Ligne => table.Rows[AbsolutePosition];

        internal C_Champ_DAO get_Fields_V(string nom) => new C_Champ_DAO { Value = Ligne[nom] };

        internal void MoveNext() => AbsolutePosition++;

        internal void Close() => table.Dispose();
    }

    internal class C_Champ_DAO
    {
        internal object Value;
    }

    /// <summary>The progress window of a long task: a title and a bar from 0 to 300.</summary>
    internal class Frm_DegradeCouleur : Form
    {
        internal int t, l;

        private readonly ProgressBar barre = new ProgressBar { Maximum = 300, Dock = DockStyle.Bottom };

        internal Frm_DegradeCouleur(C_Langues_Logiciel.C_Langue_Logiciel langue, string titre, int x, int y, int largeur, Color couleur, Color couleur_texte)
        {
            Text = titre;
            ForeColor = couleur_texte;
            barre.ForeColor = couleur;
            SetBounds(x, y, Math.Max(largeur, 200), 80);
            Controls.Add(barre);
        }

        internal void imposer_position_du_progress_bar(int position) => barre.Value = Math.Max(0, Math.Min(300, position));
    }

    /// <summary>The sections' CSV file: its lines into the user's lines.</summary>
    internal static class V_Lire_DPE_FicCSV
    {
        internal static void V_Lire_DPE_FicCSV_v2(string fichier, C_Langues_Logiciel.C_Langue_Logiciel langue)
        {
            C_Utilisateur_Sections.Courant.strArray.AddRange(File.ReadAllLines(fichier));
        }
    }
}

namespace Torlavo.Virtualisation.V_Variables
{
    internal static class V_Variables
    {
        /// <summary>Creates the file, empty.</summary>
        internal static void create_file_file_v2(string fichier) => File.WriteAllText(fichier, "");
    }
}
