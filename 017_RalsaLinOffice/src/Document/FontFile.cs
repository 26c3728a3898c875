using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Legacy;
using RalsaLin.Office.Drawing.Text.Common;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Office.Document
{


    /// <summary>
    /// Represents an font file selection returned by the <see cref="FontSettings.Fonts"/> collection.
    /// </summary>
    public sealed class FontFile : IFontFile
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Typeface typeface;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly GlyphTypeface glyphTypeface;

        internal FontFile(Typeface typeface, GlyphTypeface glyphTypeface)
        {
            this.typeface = typeface;
            this.glyphTypeface = glyphTypeface;
        }


        /// <summary>
        /// Gets the name of the font.
        /// </summary>
        /// <value>The name of the font.</value>
        public string FamilyName
        {
            get { return GetFamilyName(glyphTypeface); }
        }

        /// <summary>
        /// Gets a value indicating whether this font is italic.
        /// </summary>
        /// <value><c>true</c> if this font is italic; otherwise, <c>false</c>.</value>
        public bool Italic
        {
            // Any style other than Normal counts as italic, so oblique faces also report true.
            get { return glyphTypeface.Style != FontStyles.Normal; }
        }

        /// <summary>
        /// Gets the OpenType weight value of the font.
        /// </summary>
        /// <value>The weight.</value>
        public int Weight
        {
            // OpenType weight scale, e.g. Normal gives 400 and Bold gives 700.
            get { return glyphTypeface.Weight.ToOpenTypeWeight(); }
        }

        /// <summary>
        /// Gets the OpenType stretch value.
        /// </summary>
        /// <value>The stretch.</value>
        public int Stretch
        {
            get { return glyphTypeface.Stretch.ToOpenTypeStretch(); }
        }


        /// <summary>
        /// Determines whether the specified character is contained by the selected font file.
        /// </summary>
        /// <param name="character">The character to check.</param>
        /// <returns>
        /// 	<c>true</c> if font file contains the specified character; otherwise, <c>false</c>.
        /// </returns>
        public bool ContainsCharacter(int character)
        {
            return glyphTypeface.CharacterToGlyphMap.ContainsKey(character);
        }

        /// <summary>
        /// Returns a <see cref="System.String"/> that represents this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String"/> that represents this instance.
        /// </returns>
        public override string ToString()
        {
            return string.Format(null, "FamilyName = {0}, Italic = {1}, Weight = {2}, Stretch = {3}",
                FamilyName, Italic, Weight, Stretch);
        }

        /// <summary>
        /// Prefers the en-US family name so the result does not depend on the current UI culture.
        /// Otherwise it takes the first name in the dictionary, and returns an empty string when
        /// there are none.
        /// </summary>
        static string GetFamilyName(GlyphTypeface glyphTypeface)
        {
            string familyName;
            if (glyphTypeface.FamilyNames.TryGetValue(CultureInfoProvider.EnglishUnitedStates, out familyName))
                return familyName;
            foreach (var item in glyphTypeface.FamilyNames)
                return item.Value;

            return string.Empty;
        }

        /// <summary>
        /// Lazily yields only typefaces that resolve to a real glyph typeface. Faces whose bold or
        /// italic is simulated are skipped, so every listed entry maps to an actual font file
        /// style.
        /// </summary>
        internal static IEnumerable<FontFile> GetFontFiles(IEnumerable<Typeface> typefaces)
        {
            foreach (Typeface typeface in typefaces)
            {
                GlyphTypeface glyphTypeface;
                // TryGetGlyphTypeface fails for typefaces with no matching physical face, and
                // those are dropped rather than thrown on.
                if (typeface.TryGetGlyphTypeface(out glyphTypeface) &&
                    glyphTypeface.StyleSimulations == StyleSimulations.None)
                {
                    yield return new FontFile(typeface, glyphTypeface);
                }
            }
        }

        #region IFontFile Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Typeface IFontFile.Typeface
        {
            get { return typeface; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        GlyphTypeface IFontFile.GlyphTypeface
        {
            get { return glyphTypeface; }
        }

        #endregion
    }
}
