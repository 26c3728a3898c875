// The program's own folders, as the logs window (Frm_Logs_logiciel) names them.
// PossibleDirIFI: the program's folder, its name, and "IFI" when the program runs from an IFI edition's
// folder (its name holds "IFI"), else "". The logs then sit in "<program>\Logs_[IFI]<version>".
using System.IO;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    public static class Fonction_Locales
    {
        public static string[] PossibleDirIFI()
        {
            string dossier = Application.StartupPath;
            string nom = Path.GetFileName(dossier.TrimEnd('\\', '/'));
            return new[] { dossier, nom, nom.ToUpperInvariant().Contains("IFI") ? "IFI" : "" };
        }
    }
}

namespace Torlavo.Fonction_Communes
{
    public static class C_GetAppVersion
    {
        /// <summary>The program's version with "_" between its numbers (as a folder name takes it).</summary>
        public static string GetAppVersionFormated() => Application.ProductVersion.Replace('.', '_');
    }
}
