/*
 * Wraps a resolved font face and reports its family name, italic flag, numeric OpenType weight and
 * stretch, and whether it maps a given character to a glyph. GetFontFiles narrows a sequence of
 * typefaces down to faces that have real glyph data and no simulated styling. Each FontFile keeps
 * both the typeface and its glyph typeface, so the explicit interface members can hand them back
 * to drawing code.
 */
namespace RalsaLin.Document
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;
    using RalsaLin.Drawing.Legacy;
    using RalsaLin.Drawing.Text.Common;

    public sealed class FontFile : IFontFile
    {
        private readonly Typeface typeface;
        private readonly GlyphTypeface glyphTypeface;

        internal FontFile(Typeface typeface, GlyphTypeface glyphTypeface)
        {
            this.typeface = typeface;
            this.glyphTypeface = glyphTypeface;
        }

        public string FamilyName
        {
            get
            {
                return GetFamilyName(glyphTypeface);
            }
        }

        /// <summary>
        /// Any style other than Normal counts as italic, so an oblique face also reports true.
        /// </summary>
        public bool Italic
        {
            get
            {
                return glyphTypeface.Style != FontStyles.Normal;
            }
        }

        public int Weight
        {
            get
            {
                return glyphTypeface.Weight.ToOpenTypeWeight();
            }
        }

        public int Stretch
        {
            get
            {
                return glyphTypeface.Stretch.ToOpenTypeStretch();
            }
        }

        public bool ContainsCharacter(int character)
        {
            return glyphTypeface.CharacterToGlyphMap.ContainsKey(character);
        }

        public override string ToString()
        {
            return string.Format(null, "FamilyName = {0}, Italic = {1}, Weight = {2}, Stretch = {3}", FamilyName, Italic, Weight, Stretch);
        }

        /// <summary>
        /// Prefers the en-US family name. Otherwise it returns the first name the enumeration
        /// yields, or an empty string when the face lists no names.
        /// </summary>
        private static string GetFamilyName(GlyphTypeface glyphTypeface)
        {
            string familyName;
            if (glyphTypeface.FamilyNames.TryGetValue(CultureInfoProvider.EnglishUnitedStates, out familyName))
            {
                return familyName;
            }
            foreach (var pair in glyphTypeface.FamilyNames)
            {
                return pair.Value;
            }
            return string.Empty;
        }

        internal static IEnumerable<FontFile> GetFontFiles(IEnumerable<Typeface> typefaces)
        {
            foreach (Typeface typeface in typefaces)
            {
                GlyphTypeface glyphTypeface;
                // Faces without glyph data are skipped, and so are faces whose styling is
                // simulated. Results are produced lazily, each time the sequence is enumerated.
                if (typeface.TryGetGlyphTypeface(out glyphTypeface) && glyphTypeface.StyleSimulations == StyleSimulations.None)
                {
                    yield return new FontFile(typeface, glyphTypeface);
                }
            }
        }

        Typeface IFontFile.Typeface => typeface;

        GlyphTypeface IFontFile.GlyphTypeface => glyphTypeface;
    }
}
