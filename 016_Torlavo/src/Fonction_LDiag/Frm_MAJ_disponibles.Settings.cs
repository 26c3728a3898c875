// The other half of Frm_MAJ_disponibles: the settings text file of the
// updates (LIC_SETTINGS.Fichier, "name=value" lines, beside 003's settings in <ApplicationData>/TORLAVO/Parametres)
// and the releases it lists, one line "Release=name|install address|program address|notes" each.
// Globals.GB___DOSSIER_13_Server: the update channel of the support (the "Stable" releases), off by default.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Torlavo.Fonction_LDiag
{
    public static class Globals
    {
        public static bool GB___DOSSIER_13_Server = false;
    }

    public static class LIC_SETTINGS
    {
        public static string Fichier = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORLAVO", "Parametres", "Settings.txt");

        public class ED2_Release
        {
            public string Name, InstallURL, ExecURL, ReleaseInfo;
        }

        static List<KeyValuePair<string, string>> Lignes() =>
            (File.Exists(Fichier) ? File.ReadAllLines(Fichier) : new string[0]).Where(l => l.Contains("="))
                .Select(l => new KeyValuePair<string, string>(l.Substring(0, l.IndexOf('=')), l.Substring(l.IndexOf('=') + 1))).ToList();

        public static List<ED2_Release> Releases() =>
            Lignes().Where(l => l.Key == "Release").Select(l => (l.Value + "|||").Split('|'))
                .Select(c => new ED2_Release { Name = c[0], InstallURL = c[1], ExecURL = c[2], ReleaseInfo = c[3] }).ToList();

        /// <summary>Writes the value of a name, in place of the line it had.</summary>
        public static void Save(string nom, string valeur)
        {
            var lignes = Lignes().Where(l => l.Key != nom).Select(l => l.Key + "=" + l.Value).ToList();
            lignes.Add(nom + "=" + valeur);
            Directory.CreateDirectory(Path.GetDirectoryName(Fichier));
            File.WriteAllLines(Fichier, lignes);
        }
    }

    internal partial class Frm_MAJ_disponibles
    {
        private static List<LIC_SETTINGS.ED2_Release> ED2_FDC_Server_Releases => LIC_SETTINGS.Releases();

        private static void LIC_TXT_Settings_Save(string nom, string valeur) => LIC_SETTINGS.Save(nom, valeur);
    }
}
