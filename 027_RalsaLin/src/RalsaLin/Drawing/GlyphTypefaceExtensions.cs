/*
 * Gives IGlyphTypeface instances a lazily resolved canonical typeface, plus equality and hashing
 * based only on the `_id` field. GetCanonical stores the lookup result in the instance's
 * `_canonical` field, so only the first successful call asks CanonicalFonts.
 */
using System;
using System.IO;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;

namespace RalsaLin.Drawing
{
    #region IGlyphTypeface

    internal static class GlyphTypefaceExtensions
    {
        /// <summary>
        /// A lookup that returns null throws FormatException before anything is stored, so a later
        /// call repeats the lookup.
        /// </summary>
        public static CanonicalGlyphTypeface GetCanonical(this IGlyphTypeface @this)
        {
            var result = @this._canonical;
            if (result == null)
            {
                if (CanonicalFonts.GetCanonicalGlyphTypeface(@this._id) is var glyphTypeface && glyphTypeface == null)
                {
                    throw new FormatException();
                }
                result = @this._canonical = glyphTypeface;
            }
            if (@this._canonical == null)
            {
                throw new InvalidOperationException($"The '{System.IO.Path.GetFileName(@this._id.FontUri.LocalPath)}' font file doesn't contain required glyph typeface.");
            }
            return result;
        }

        /// <summary>
        /// Null is never equal and the same reference always is. Otherwise two typefaces are equal
        /// exactly when their `_id` values are equal.
        /// </summary>
        public static bool EqualsCore(this IGlyphTypeface @this, IGlyphTypeface other)
        {
            if (other == null)
            {
                return false;
            }
            if (@this == other)
            {
                return true;
            }
            return @this._id.Equals(other._id);
        }

        /// <summary>
        /// The hash comes only from `_id`, so typefaces that EqualsCore treats as equal get the
        /// same hash.
        /// </summary>
        public static int GetHashCodeCore(this IGlyphTypeface @this)
        {
            return @this._id.GetHashCode();
        }
    }
    #endregion
}
