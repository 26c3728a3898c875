// The file helpers, folder names and news channels that Mdl_Actualite names.
// C_Fichier reads and writes a text file (UTF-8); C_Lettre_24200.actualite is the news' folder;
// CRepertoire names the channels of the news kept by the program.
using System.IO;
using System.Text;

namespace Torlavo.Fonction_Communes
{
    public class C_Fichier
    {
        public bool Ce_fichier_existe(string chemin) => File.Exists(chemin);

        public string ChargeTxt(string chemin) => File.ReadAllText(chemin, Encoding.UTF8);

        public void SauveTxt(string chemin, string texte)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(chemin)));
            File.WriteAllText(chemin, texte, Encoding.UTF8);
        }
    }

    public static class C_Lettre_24200
    {
        public const string actualite = "\\Actualite";
    }

    public static class CRepertoire
    {
        public const string LBC_ACTUALISE = "LBC_ACTUALISE";
        public const string ALL_TORLAVO = "ALL_TORLAVO";
    }
}
