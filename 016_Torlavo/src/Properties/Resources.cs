// The pictures of the pollution and classified-site maps that C_ERNT_Fn shows (Torlavo.Properties.Resources);
// each picture is a blank 16x16 placeholder.
using System.Drawing;

namespace Torlavo.Properties
{
    internal static class Resources
    {
        static Bitmap Vide() => new Bitmap(16, 16);
        internal static Bitmap Basias => Vide();
        internal static Bitmap Basias_Inconnu => Vide();
        internal static Bitmap Basias_Termine => Vide();
        internal static Bitmap Basol => Vide();
        internal static Bitmap icone_icpe_etab_Bovin => Vide();
        internal static Bitmap icone_icpe_etab_carriere => Vide();
        internal static Bitmap icone_icpe_etab_NonSEVESO => Vide();
        internal static Bitmap icone_icpe_etab_Porc => Vide();
        internal static Bitmap icone_icpe_etab_SEVESO => Vide();
        internal static Bitmap icone_icpe_etab_Volaille => Vide();
    }
}
