/*
 * Builds a font face from a PostScript name and optional style attributes. A system font face is
 * returned directly when one is found. Otherwise any missing family, style, weight or stretch is
 * inferred from the name split into words, and explicit values are kept.
 */
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Pdf.Text.Fonts;
using System;
using System.Text.RegularExpressions;
using RalsaLin.Pdf.Content;

namespace RalsaLin.Pdf.Text.Fonts
{
    internal static class PdfFontFaceResolver
    {
        /// <summary>
        /// Strips a trailing "-Reg" or "-Regular"; for example, "Arial-Regular" becomes "Arial".
        /// </summary>
        private static readonly Regex regularSuffixRemover = RegexHelper.Create("(-Reg|-Regular)\\z");
        /// <summary>
        /// Matches an uppercase letter that follows a lowercase letter, "MT" or "FB", so that a
        /// space can be inserted before it. For example, "ArialMTBold" becomes "Arial MT Bold".
        /// </summary>
        private static readonly Regex spaceInserter = RegexHelper.Create("(?<=(MT|FB|\\p{Ll}))\\p{Lu}");

        public static PdfFontFace?/*?*/ Resolve(string/*?*/ postScriptName, StyleSimulations styleSimulations,
            string/*?*/ familyName = null, PdfFontStyle? style = null, PdfFontWeight? weight = null, PdfFontStretch? stretch = null)
        {
            var systemFontFace = PdfFonts.GetSystemFontFace(postScriptName, styleSimulations);
            if (systemFontFace is not null)
                return systemFontFace;

            // Name parsing runs when family, style, weight or stretch is missing.
            if (familyName is null || style is null || weight is null || stretch is null)
            {
                // Supplied values are passed as hints. Otherwise style falls back to Italic under
                // ItalicSimulation or the default, weight falls back to Bold under BoldSimulation
                // or Normal, and stretch falls back to Normal.
                string fontNamePath = spaceInserter.Replace(regularSuffixRemover.Replace(postScriptName, string.Empty), m => ' ' + m.Value);
                GlyphFontAdjustedData.RunFontDifferentiation(
                    new RalsaLin.Drawing.FontStyle((int)(style ?? ((styleSimulations & StyleSimulations.ItalicSimulation) != 0 ? (PdfFontStyle.Italic) : default))),
                    new RalsaLin.Drawing.FontWeight((int)(weight ?? ((styleSimulations & StyleSimulations.BoldSimulation) != 0 ? (PdfFontWeight.Bold) : PdfFontWeight.Normal))),
                    new RalsaLin.Drawing.FontStretch((int)(stretch ?? PdfFontStretch.Normal)),
                    fontNamePath,
                    string.Empty,
                    null,
                    out var resultantStyle,
                    out var resultantWeight,
                    out var resultantStretch,
                    out var resultantFamilyName,
                    out _);
                // Only attributes that were missing take inferred values; given ones win.
                if (familyName is null)
                {
                    familyName = resultantFamilyName;
                }
                if (style is null)
                {
                    style = (PdfFontStyle)resultantStyle.value;
                }
                if (weight is null)
                {
                    weight = (PdfFontWeight)resultantWeight.ToOpenTypeWeight();
                }
                if (stretch is null)
                {
                    stretch = (PdfFontStretch)resultantStretch.ToOpenTypeStretch();
                }
            }

            // Every attribute has a value by this point, either given or filled in above, so
            // GetValueOrDefault never falls back to its default.
            return new PdfFontFace(
                new PdfFontFamily(familyName),
                style.GetValueOrDefault(),
                weight.GetValueOrDefault(),
                stretch.GetValueOrDefault());
        }
    }
}
