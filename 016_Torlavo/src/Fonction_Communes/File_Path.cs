using System.IO;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Parts of a file path.
    /// </summary>
    public static class File_Path
    {
        /// <summary>The extension of the path, dot included (".docx"); "" for a path without one or null.</summary>
        public static string Extrait_Extension_d_un_chemin(string chemin)
        {
            return string.IsNullOrEmpty(chemin) ? "" : Path.GetExtension(chemin);
        }
    }
}
