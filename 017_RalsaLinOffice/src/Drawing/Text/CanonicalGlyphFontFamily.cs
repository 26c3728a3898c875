/*
 * Font family whose typefaces are all glyph typefaces, never composite. It counts as variable when
 * any of its typefaces is variable. Family names are merged from every typeface, and baseline and
 * line spacing come from the Normal typeface, with writes rejected.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing.Text.Fonts;


namespace RalsaLin.Office.Drawing.Text
{
    internal sealed class CanonicalGlyphFontFamily : CanonicalFontFamily
    {
        /// <summary>
        /// The typed list is copied into the base class's CanonicalTypeface array without
        /// converting the items.
        /// </summary>
        internal CanonicalGlyphFontFamily(FontFamilyIdentifier id, int fontDirectoryUriIndex, IList<CanonicalGlyphTypeface> typefaces)
            : base(id, fontDirectoryUriIndex, typefaces.ConvertAllToArray<CanonicalGlyphTypeface, CanonicalTypeface>(item => item))
        {
        }

        public override bool IsComposite
        {
            get { return false; }
        }

        internal override bool IsVariable
        {
            get
            {
                // Stops at the first variable typeface. An empty family reports false.
                foreach (CanonicalTypeface typeface in this.Typefaces)
                {
                    if (((CanonicalGlyphTypeface)typeface).IsVariable)
                    {
                        return true;
                    }
                }

                return false;
            }
        }

        public override LanguageSpecificStringDictionary FamilyNames
        {
            // Builds a new read-only dictionary on every read, from the names of all typefaces
            // sorted by language.
            get { return new LanguageSpecificStringDictionary(LocalizedStringsHelper.SortLanguages(this.AllAdjustedFamilyNames), readOnly: true); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IEnumerable<KeyValuePair<CultureInfo, string>> AllAdjustedFamilyNames
        {
            get
            {
                // Yields each typeface's adjusted names in typeface order, so the same language
                // can appear more than once before sorting.
                foreach (CanonicalGlyphTypeface typeface in this.Typefaces.Cast<CanonicalGlyphTypeface>())
                {
                    foreach (KeyValuePair<CultureInfo, string> entry in typeface.AdjustedFamilyNames)
                    {
                        yield return entry;
                    }
                }
            }
        }

        public override double Baseline
        {
            get
            {
                // Uses the Normal typeface's baseline with half the line gap added, so the family
                // takes its metrics from that one face.
                return this.Typefaces.Normal.BaselineWithHalfLineGap;
            }

            set
            {
                throw new NotSupportedException("The object is marked 'Read Only'.");
            }
        }

        public override double LineSpacing
        {
            get
            {
                return this.Typefaces.Normal.LineSpacing;
            }

            set
            {
                throw new NotSupportedException("The object is marked 'Read Only'.");
            }
        }
    }
}
