// The reader of the costing service's login file (Mdl_ChiffrageBatiprix).
// Lire gives the value of a "name=value" line of the file, or "" when the file or the name is missing.
using System.IO;
using System.Linq;

namespace Torlavo.Fonction_Communes
{
    public static class JIni
    {
        public static string Lire(string fichier, string nom)
        {
            if (!File.Exists(fichier)) return "";
            string ligne = File.ReadAllLines(fichier).FirstOrDefault(l => l.Trim().StartsWith(nom + "="));
            return ligne == null ? "" : ligne.Substring(ligne.IndexOf('=') + 1).Trim();
        }
    }
}
