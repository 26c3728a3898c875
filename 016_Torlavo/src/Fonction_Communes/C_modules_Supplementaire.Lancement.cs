// The launcher of the external modules, which the list of additional missions (Frm_Modif_Missions_Suppl_Liste)
// calls: a module is named by the path of its program (the
// "not found" message shows it as {Chemin}), its current configuration is the program's ".config" file
// beside it, and it is run with the configuration (and the dossier, establishment and user) as arguments.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    public partial class C_modules_Supplementaire
    {
        /// <summary>A module offered in the list: its program (Id) and the text shown.</summary>
        public class _CModuleInfosSuppl
        {
            public string Id;
            public string Libelle;
        }

        /// <summary>The modules that the list shows.</summary>
        public List<_CModuleInfosSuppl> ListeModule = new List<_CModuleInfosSuppl>();

        /// <summary>Whether the module's program is there.</summary>
        public static bool EXISTE_FileExe_loader(string module)
        {
            return !string.IsNullOrWhiteSpace(module) && File.Exists(module);
        }

        /// <summary>The text of the module's current configuration (its program's ".config"), "" when it has none.</summary>
        public static string ReadFile_Configuration_Courante(string module)
        {
            string chemin = module + ".config";
            return File.Exists(chemin) ? File.ReadAllText(chemin) : "";
        }

        /// <summary>Runs the module with its configuration and waits for its end (the list stays behind it).</summary>
        public int ExecuterApplication_avec_config(string module, string configuration, Form appelant)
        {
            return Executer(module, appelant, configuration);
        }

        /// <summary>Runs the module on a dossier of an establishment for a user, with its configuration.</summary>
        public int ExecuterApplication_avec_config(string module, long dossier, long etablissement, int utilisateur, string configuration, Form appelant)
        {
            return Executer(module, appelant, dossier.ToString(), etablissement.ToString(), utilisateur.ToString(), configuration);
        }

        private static int Executer(string module, Form appelant, params string[] arguments)
        {
            var info = new ProcessStartInfo(module) { UseShellExecute = false, WorkingDirectory = Path.GetDirectoryName(Path.GetFullPath(module)) };
            info.Arguments = string.Join(" ", Array.ConvertAll(arguments, a => "\"" + (a ?? "").Replace("\"", "\\\"") + "\""));
            using (Process p = Process.Start(info))
            {
                if (appelant != null) appelant.Enabled = false;
                try { p.WaitForExit(); }
                finally { if (appelant != null) appelant.Enabled = true; }
                return p.ExitCode;
            }
        }
    }
}
