/*
 * A canonical font family made only of glyph typefaces. It reports itself as non-composite and as
 * variable when any of its typefaces is, takes its metrics from the Normal typeface, and merges
 * the adjusted names of every typeface into one language-sorted dictionary. The metric setters
 * always throw.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using RalsaLin.Collections;

namespace RalsaLin.Drawing.Text
{
    internal sealed class CanonicalGlyphFontFamily : CanonicalFontFamily
    {
        /// <summary>
        /// The typeface list is copied into an array of the base typeface type for the base
        /// constructor.
        /// </summary>
        internal CanonicalGlyphFontFamily(FontFamilyIdentifier id, int fontDirectoryUriIndex, IList<CanonicalGlyphTypeface> typefaces)
            : base(id, fontDirectoryUriIndex, typefaces.ConvertAllToArray<CanonicalGlyphTypeface, CanonicalTypeface>(item => item))
        {
        }

        public override bool IsComposite
        {
            get { return false; }
        }

        /// <summary>
        /// Checks the typefaces on every access and stops at the first variable one; an empty
        /// family gives false.
        /// </summary>
        internal override bool IsVariable
        {
            get
            {
                foreach (var i in this.Typefaces)
                {
                    if (((CanonicalGlyphTypeface)i).IsVariable)
                    {
                        return true;
                    }
                }

                return false;
            }
        }

        public override LanguageSpecificStringDictionary FamilyNames
        {
            // A new dictionary is built on each access from the names of all typefaces, sorted by
            // language.
            get { return new LanguageSpecificStringDictionary(LocalizedStringsHelper.SortLanguages(this.AllAdjustedFamilyNames), true); }
        }

        public override double Baseline
        {
            get { return this.Typefaces.Normal.BaselineWithHalfLineGap; }
            // Both metric setters throw NotSupportedException because the values come from the
            // Normal typeface.
            set { throw new System.NotSupportedException("The object is marked 'Read Only'."); }
        }

        public override double LineSpacing
        {
            get { return this.Typefaces.Normal.LineSpacing; }
            set { throw new System.NotSupportedException("The object is marked 'Read Only'."); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IEnumerable<KeyValuePair<CultureInfo, string>> AllAdjustedFamilyNames
        {
            get { return this.Typefaces.SelectMany(item =>((CanonicalGlyphTypeface)item).AdjustedFamilyNames); }
        }
    }
}
