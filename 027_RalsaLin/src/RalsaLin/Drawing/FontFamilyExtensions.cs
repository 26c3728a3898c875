using RalsaLin.Drawing.Text;

namespace RalsaLin.Drawing
{
    // Canonical lookup of a family through its identifier, kept on the
    // family once found, and the equality of families by identifier.
    internal static class FontFamilyExtensions
    {
        public static FontFamilyIdentifier GetCanonicalizedId(this IFontFamily @this)
        {
            if (@this.IsCanonical)
                return ((CanonicalFontFamily)@this).Id;
            var id = @this._id;
            return id.IsEmpty ? id : CanonicalFonts.GetCanonicalFontFamilyIdentifier(id);
        }

        // A family without a canonical match stands in with the null font family.
        public static CanonicalFontFamily GetCanonical(this IFontFamily @this)
        {
            if (@this.IsCanonical)
                return (CanonicalFontFamily)@this;
            var canonical = @this._canonical;
            if (canonical == null && !@this._canonicalIsNull)
            {
                var id = @this.GetCanonicalizedId();
                canonical = id.IsEmpty ? null : CanonicalFonts.GetCanonicalFontFamily(id);
                if (canonical == null)
                    @this._canonicalIsNull = true;
                else
                    @this._canonical = canonical;
            }
            return canonical ?? CanonicalFonts.NullFontFamily;
        }

        public static CanonicalFontFamily GetSingleCanonicalOrNull(IFontFamily fontFamily)
        {
            if (fontFamily == null)
                return null;
            var canonical = fontFamily.GetCanonical();
            return ReferenceEquals(canonical, CanonicalFonts.NullFontFamily) ? null : canonical;
        }

        // The identifier a WPF font family is made from; the axes do not change it here.
        public static FontFamilyIdentifier ToWpfId(this IFontFamily @this, TypefaceAxes axes, bool canonical)
        {
            return canonical ? @this.GetCanonicalizedId() : @this._id;
        }

        public static bool EqualsCore(this IFontFamily @this, IFontFamily other)
        {
            if (ReferenceEquals(@this, other))
                return true;
            return other != null && @this._id.Equals(other._id);
        }

        public static int GetHashCodeCore(this IFontFamily @this) => @this._id.GetHashCode();

        public static string ToStringCore(this IFontFamily @this) => @this._id.ToString();
    }
}
