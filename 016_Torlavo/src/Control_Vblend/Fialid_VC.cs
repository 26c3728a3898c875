using System.Drawing;
using System.Drawing.Text;
using System.Linq;

namespace Torlavo.Fialid.VC
{
    /// <summary>
    /// Font helpers that C_Sizer reads to pick the font family of resized forms.
    /// </summary>
    public static class Tools
    {
        /// <summary>
        /// The installed font families among those the forms are drawn with (Segoe UI); empty when
        /// none is installed, so that the caller falls back on the default dialog font.
        /// </summary>
        public static string[] GetCharsets()
        {
            using (var fonts = new InstalledFontCollection())
            {
                return fonts.Families.Select(f => f.Name).Where(n => n == "Segoe UI").ToArray();
            }
        }
    }

    public static class GenericFonts
    {
        /// <summary>The font of the system's dialog boxes.</summary>
        public static Font DefaultDialogFont => SystemFonts.DialogFont;
    }
}
