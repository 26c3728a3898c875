// What the heating-share input box (Input_texte_size) uses:
// - its keypad's function (cmdBtn_Fn): digits and signs typed into the box being edited, 0 clears it,
//   21 takes back the last character, 19 validates;
// - the texts of its buttons in the program's language (Msgbox_Btn_Annuler / _Valider; "" keeps the designer's);
// - the DPE settings it reads and writes (My.Settings), kept as "name=value" lines in
//   <ApplicationData>/TORLAVO/Parametres/Parametres_DPE.ini by Save;
// - the DPE windows it fills (My.MyProject.Forms), with the members it uses.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_LDiag
{
    internal partial class Input_texte_size
    {
        private void cmdBtn_Fn(short Index)
        {
            TextBox saisie = TextBox2.Focused ? TextBox2 : TextBox1;
            switch (Index)
            {
                case 0: saisie.Text = ""; break;
                case 19: Valider_Click(); break;
                case 21: if (saisie.Text.Length > 0) saisie.Text = saisie.Text.Substring(0, saisie.Text.Length - 1); break;
                default:
                    var signes = new Dictionary<int, string> { { 1, "," }, { 8, "0" }, { 11, "3" }, { 12, "6" }, { 13, "9" }, { 14, "2" }, { 15, "5" }, { 16, "1" }, { 17, "4" }, { 18, "8" }, { 20, "7" }, { 22, "/" }, { 25, "(" }, { 26, ")" }, { 27, "-" }, { 28, "+" }, { 29, "*" } };
                    if (signes.TryGetValue(Index, out string signe)) saisie.Text += signe;
                    break;
            }
        }
    }

    internal static class C_Langue_Logiciel_Boutons
    {
        extension(C_Langues_Logiciel.C_Langue_Logiciel langue)
        {
            internal string Msgbox_Btn_Annuler => langue == C_Langues_Logiciel.C_Langue_Logiciel.Anglais ? "Cancel" : langue == C_Langues_Logiciel.C_Langue_Logiciel.Espagnol ? "Cancelar" : "";
            internal string Msgbox_Btn_Valider => langue == C_Langues_Logiciel.C_Langue_Logiciel.Anglais ? "Validate" : langue == C_Langues_Logiciel.C_Langue_Logiciel.Espagnol ? "Validar" : "";
        }
    }
}

namespace Torlavo.Fonction_LDiag.My
{
    internal static class Settings
    {
        static readonly string Fichier = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORLAVO", "Parametres", "Parametres_DPE.ini");
        static readonly Dictionary<string, string> Valeurs = File.Exists(Fichier)
            ? File.ReadAllLines(Fichier).Where(l => l.Contains("=")).ToDictionary(l => l.Substring(0, l.IndexOf('=')), l => l.Substring(l.IndexOf('=') + 1))
            : new Dictionary<string, string>();

        static string Lire(string nom, string defaut) => Valeurs.TryGetValue(nom, out string v) ? v : defaut;

        internal static string DPE_Cf_apparente { get => Lire("DPE_Cf_apparente", "1"); set => Valeurs["DPE_Cf_apparente"] = value; }
        internal static string DPE_Cf_Depart { get => Lire("DPE_Cf_Depart", "1"); set => Valeurs["DPE_Cf_Depart"] = value; }
        internal static string DPE_6_emetteur_exposant { get => Lire("DPE_6_emetteur_exposant", "1"); set => Valeurs["DPE_6_emetteur_exposant"] = value; }
        internal static string DPE_Regulation { get => Lire("DPE_Regulation", ""); set => Valeurs["DPE_Regulation"] = value; }
        internal static string DPE_Version { get => Lire("DPE_Version", ""); set => Valeurs["DPE_Version"] = value; }
        internal static string Reg_DE_coordonnee_segment_caracteristique_demande { get => Lire("Reg_DE_coordonnee_segment_caracteristique_demande", "0"); set => Valeurs["Reg_DE_coordonnee_segment_caracteristique_demande"] = value; }
        /// <summary>The heating and hot-water values of the segments (one row a kind of value).</summary>
        internal static readonly string[,] Reg_DE_val_chauf_ou_ECS = new string[2, 256];

        internal static void Save()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Fichier));
            File.WriteAllLines(Fichier, Valeurs.Select(v => v.Key + "=" + v.Value));
        }
    }

    internal static class MyProject
    {
        internal static class Forms
        {
            internal static readonly ZFram_Chauffage_pourcent ZFram_Chauffage_pourcent = new ZFram_Chauffage_pourcent();
            internal static readonly FrmSaisie_Valeurs_envoie30 FrmSaisie_Valeurs_envoie30 = new FrmSaisie_Valeurs_envoie30();
            internal static readonly ZFram_List_SSousSysteme ZFram_List_SSousSysteme = new ZFram_List_SSousSysteme();
        }
    }

    /// <summary>The heating shares' window: the segment asked for and the letter to replace.</summary>
    internal class ZFram_Chauffage_pourcent : Form
    {
        internal int DE_coordoonnee_segment_caracteristique_demande_2;
        internal string DE_lettre_a_remplacer = "";
    }

    /// <summary>The window of the values sent: the heating and hot-water values of the segments.</summary>
    internal class FrmSaisie_Valeurs_envoie30 : Form
    {
        internal readonly string[,] DE_val_chauf_ou_ECS_2 = new string[2, 256];
    }

    /// <summary>The list of sub-systems: shows the settings' regulation and coefficient.</summary>
    internal class ZFram_List_SSousSysteme : Form
    {
        readonly Label Affichage = new Label { Dock = DockStyle.Fill };
        internal ZFram_List_SSousSysteme() { Controls.Add(Affichage); }
        internal void affiche_variable() => Affichage.Text = Settings.DPE_Regulation + " " + Settings.DPE_Cf_Depart;
    }
}
