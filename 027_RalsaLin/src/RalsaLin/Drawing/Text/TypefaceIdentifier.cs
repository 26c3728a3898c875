/*
 * Identifies a typeface by its font family identifier plus its style, weight and stretch axes.
 * Equality needs both parts to match. The hash seeds the axes' hash chain with the family
 * identifier's hash before Hash.Scramble, so the two parts are mixed together rather than combined
 * separately.
 */
using System;

namespace RalsaLin.Drawing.Text
{
    internal readonly struct TypefaceIdentifier : System.IEquatable<TypefaceIdentifier>
    {
        public FontFamilyIdentifier FontFamilyId { get; }

        public TypefaceAxes Axes { get; }

        internal TypefaceIdentifier(FontFamilyIdentifier fontFamilyId, TypefaceAxes axes)
        {
            this.FontFamilyId = fontFamilyId;
            this.Axes = axes;
        }

        public bool Equals(TypefaceIdentifier other)
            => this.Axes.Equals(other.Axes) && this.FontFamilyId.Equals(other.FontFamilyId);

        public override bool Equals(object obj)
            => (obj is TypefaceIdentifier otherId) ? this.Equals(otherId) : false;

        public override int GetHashCode()
        {
            TypefaceAxes axes = this.Axes;
            int hashCode = axes.GetHashCode(this.FontFamilyId.GetHashCode());
            return Hash.Scramble(hashCode);
        }

        public override string ToString()
            => string.Format((IFormatProvider)null, "{0}, {1}", this.FontFamilyId, this.Axes);
    }
}
