/*
 * Holds a theme's colors and fonts; GetFontName maps a theme-font attribute value such as
 * "minorHAnsi" to the font name set on the theme.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenXml
{
    internal sealed class Theme
    {
        public IDictionary<string, Color> Colors { get; set; }
        public ThemeFonts Fonts { get; set; }
    }

    internal sealed class ThemeFonts
    {
        public string MinorLatin { get; set; }
        public string MajorLatin { get; set; }
        public string MinorEastAsia { get; set; }
        public string MajorEastAsia { get; set; }

        public string GetFontName(string themeFontType)
        {
            switch (themeFontType)
            {
                case "minorAscii":
                case "minorHAnsi":
                    return MinorLatin;
                case "majorAscii":
                case "majorHAnsi":
                    return MajorLatin;
                case "minorEastAsia":
                    // East Asian slots fall back to the Latin font when they are null or empty.
                    return !string.IsNullOrEmpty(MinorEastAsia) ? MinorEastAsia : MinorLatin;
                case "majorEastAsia":
                    return !string.IsNullOrEmpty(MajorEastAsia) ? MajorEastAsia : MajorLatin;
            }
            // Any other value, including null, gives null.
            return null;
        }
    }
}
