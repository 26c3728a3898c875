// The program's module of licence, cryptography and remote-assistance helpers that Mdl_Gestion_Licence and
// C_Fonction_Debug_Fn_LDiag_TR name (Module1); declared nowhere in the parts, written from their calls.
// The licence stays in force: there is no debug licence (isDebLicJ35 < 0), no key (strClefCryptage),
// the maker's cipher is not rebuilt (modCryptage / modCryptageBis give no text), no licence end is known
// and the activation server is not reached (PostGecamToken fails), so no key can be made or accepted.
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_LDiag
{
    public static class Module1
    {
        public class Commun
        {
            public string sRep_de_sauvegarde = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORLAVO", "Sauvegarde");
            public int nombre_de_lignes_dans_Clef_Activation = 0;
            public string[] Variables_pour_la_Clef_Activation = { "", "", "", "", "", "", "" };
            public bool IS_Sav_licences = false;
            public bool Is64SystemeExploitation => Environment.Is64BitOperatingSystem;
            public string Version_20_32_64_sur_Windows_32_64 => Environment.Is64BitProcess ? "64" : "32";
            public string tmp_pmt_current_P_M_Title = "", tmp_pmt_current_P_M_Title_EX = "";
            public string tmp_pmt_tmp_current_P_M_Title = "", tmp_pmt_tmp_current_P_M_Type = "";
            public string Rep_base_racine_solletro_torlavo_diag = Application.StartupPath;
            public string Rep_runlib_torlavo_res = "\\Ressources";
        }

        public class Fonctions_TORLAVO
        {
            /// <summary>The program's version, with its reference when it is asked for.</summary>
            public string Identifier_La_version(string reference, bool avec_date, bool avec_reference) =>
                (avec_reference && !string.IsNullOrEmpty(reference) ? reference + " " : "") + Application.ProductVersion;

            /// <summary>The password of the licence kept in the serial number's notepad: none is kept.</summary>
            public string Extraire_mdp_licence_numserie_du_notepad(string texte) => "";
        }

        public static readonly Commun mCommun = new Commun();
        public static readonly Fonctions_TORLAVO FonctionCom_TORLAVO = new Fonctions_TORLAVO();
        public static readonly string saut_de_ligne = Environment.NewLine;
        public static readonly string strClefCryptage = "";
        public static string Logiciel_Nom => Application.ProductName;

        public static int isDebLicJ35() => -1;
        public static string modCryptage(string texte, int mode, string clef) => "";
        public static string modCryptageBis(string texte, int mode, string clef) => "";
        public static string IdLogiciel() => "";
        public static string Get_Fin_Licence(string licences, string defaut) => defaut;
        public static bool PostGecamToken(string demande, ref string identifiant_PC) => false;
        public static string getHashCode(string texte) => (texte ?? "").GetHashCode().ToString();

        /// <summary>The maker's FTP is not reached: the notice goes to the program's log.</summary>
        public static void Envoyer_Log_Erreur_FTP(string titre, string texte, bool afficher) =>
            Serilog.Log.Warning("{Titre} {Texte}", titre, texte);

        // Remote assistance: no hidden window nor remote-control program runs here to be closed.
        public static void Fermer_FrmCache() { }
        public static void Fermer_TeamViewer() { }

        public static void mt_ShellExecute(string fichier, string arguments, string dossier, int fenetre)
        {
            try { Process.Start(new ProcessStartInfo(fichier, arguments) { UseShellExecute = true, WorkingDirectory = dossier }); }
            catch (Exception ex) { Mdl_Debug.Message_erreur("mt_ShellExecute", ex); }
        }
    }

    public static class Modifie_Format_CChiffre_2_ChiffresV2
    {
        /// <summary>The number written on at least `taille` characters, padded on the left with `remplissage`.</summary>
        public static string Modifie_taille_nombre(int nombre, int taille, string remplissage, int a, int b) =>
            nombre.ToString().PadLeft(taille, string.IsNullOrEmpty(remplissage) ? '0' : remplissage[0]);
    }

    public static class Conversions_Objet
    {
        public static int ToInt32(this object valeur) => Conversions.ToInteger(valeur);
    }

    /// <summary>The debug window that C_Fonction_Debug_Fn_LDiag_TR opens; declared nowhere in the parts.</summary>
    public class Frm_DEBUG_Ldiag : Form
    {
        public Frm_DEBUG_Ldiag() { Text = "Debug"; }
    }
}
