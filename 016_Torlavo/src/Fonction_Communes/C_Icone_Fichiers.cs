using System;
using System.Drawing;
using System.IO;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// The icon of a file's kind, for the lists of files (012's restoration window asks for it): the
    /// icon that the system associates with the file, at the size asked.
    /// </summary>
    public static class C_Icone_Fichiers
    {
        public enum IconeTailleFolder
        {
            SmallIcon,
            LargeIcon
        }

        /// <summary>
        /// The icon associated with the file at chemin; with par_extension (a file that is not on this
        /// computer, e.g. on a server) the icon of its extension alone.
        /// </summary>
        public static Image Icone_Associe(IconeTailleFolder taille, string chemin, bool par_extension)
        {
            string fichier = chemin;
            if (par_extension)
            {
                fichier = Path.Combine(Path.GetTempPath(), "torlavo_icone_" + Guid.NewGuid().ToString("N") + Path.GetExtension(chemin));
                File.WriteAllBytes(fichier, new byte[0]);
            }
            try
            {
                int cote = taille == IconeTailleFolder.SmallIcon ? 16 : 32;
                using (Icon icone = Icon.ExtractAssociatedIcon(fichier))
                    return new Bitmap(icone.ToBitmap(), cote, cote);
            }
            finally
            {
                if (par_extension)
                    File.Delete(fichier);
            }
        }
    }
}
