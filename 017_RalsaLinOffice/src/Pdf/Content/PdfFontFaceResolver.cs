/*
 * Maps a PostScript font name plus optional family, style, weight and stretch to a PdfFontFace. An
 * installed system face matching the name and simulations wins outright; otherwise any missing
 * attributes are derived from the name itself. The name is cleaned by two regular expressions and
 * passed to a font differentiation routine, whose outputs fill only the gaps while supplied values
 * are kept.
 */
namespace RalsaLin.Office.Pdf.Content
{    
    using System.Text.RegularExpressions;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.Drawing.Text.Fonts;

    internal static class PdfFontFaceResolver
    {

        public static PdfFontFace Resolve(string postScriptName, StyleSimulations styleSimulations, string familyName = null, PdfFontStyle? style = null, PdfFontWeight? weight = null, PdfFontStretch? stretch = null)
        {
            PdfFontFace result = PdfFonts.GetSystemFontFace(postScriptName, styleSimulations);
            if (result != null)
            {
                return result;
            }
            // Derivation runs when any single attribute is missing, so after this block all four
            // have values.
            if ((familyName == null) || !style.HasValue || !weight.HasValue || !stretch.HasValue)
            {
                // A trailing "-Reg" or "-Regular" is removed, then a space is put before each
                // capital that follows a lowercase letter, "MT" or "FB"; for example
                // "TimesNewRoman-Regular" becomes "Times New Roman", and "ArialMTBold" becomes
                // "Arial MT Bold".
                string name = spaceInserter.Replace(regularSuffixRemover.Replace(postScriptName, string.Empty), (match) => (" " + match.Value));
                // Missing inputs fall back on the simulations: italic simulation gives style 1 and
                // bold simulation gives weight 700, otherwise 0 and 400, and stretch defaults to
                // 5.
                GlyphFontAdjustedData.RunFontDifferentiation(new FontStyle(style.HasValue ? (int)style.GetValueOrDefault() : ((styleSimulations & StyleSimulations.ItalicSimulation) != 0) ? 1 : 0), new FontWeight(weight.HasValue ? (int)weight.GetValueOrDefault() : ((styleSimulations & StyleSimulations.BoldSimulation) != 0) ? 700 : 400), new FontStretch(stretch.HasValue ? (int)stretch.GetValueOrDefault() : 5), name, string.Empty, null, out FontStyle fontStyle, out FontWeight fontWeight, out FontStretch fontStretch, out string fontFamily, out string displayFontFamily);
                if (familyName == null)
                {
                    familyName = fontFamily;
                }
                if (!style.HasValue)
                {
                    style = (PdfFontStyle)fontStyle.value;
                }
                if (!weight.HasValue)
                {
                    weight = (PdfFontWeight)fontWeight.ToOpenTypeWeight();
                }
                if (!stretch.HasValue)
                {
                    stretch = (PdfFontStretch)fontStretch.ToOpenTypeStretch();
                }
            }
            return new PdfFontFace(new PdfFontFamily(familyName), style.GetValueOrDefault(), weight.GetValueOrDefault(), stretch.GetValueOrDefault());
        }

        /// <summary>
        /// The \z anchor matches only at the very end of the name, so "-Regular" in the middle of a
        /// name is left alone.
        /// </summary>
        private static readonly Regex regularSuffixRemover = RegexHelper.Create(@"(-Reg|-Regular)\z");
        private static readonly Regex spaceInserter = RegexHelper.Create(@"(?<=(MT|FB|\p{Ll}))\p{Lu}");

    }

}
