/*
 * Resolves font families to canonical families and to WPF font families, and supplies the
 * identifier-based equality, hashing and text that font family types share. The resolved canonical
 * family is cached on the instance after the first lookup, and the identifier is canonicalized in
 * place before any lookup. ToWpf tries a directly canonical family first, then a single resolved
 * family, and only then builds a multi-name WPF identifier through ToWpfId.
 */
using System;
using System.Text;
using System.Windows.Media;
using RalsaLin.Office.Drawing.Text;

namespace RalsaLin.Office.Drawing
{ 
    static class FontFamilyExtensions
    {
        internal static FontFamilyIdentifier GetCanonicalizedId(this IFontFamily @this)
        {
            // Taking the identifier by reference makes Canonicalize update the instance's stored
            // value rather than a copy, so later reads see the canonical form.
            ref var id = ref @this._id;
            id.Canonicalize();
            return id;
        }

        public static CanonicalFontFamily GetCanonical(this IFontFamily @this)
        {
            var canonical = @this._canonical;
            // The lookup runs only when nothing is cached, and an unresolved name caches
            // CanonicalFonts.NullFontFamily in place of null.
            if (canonical is null)
            {
                var @this_ = @this;
                canonical = CanonicalFonts.GetCanonicalFontFamily(@this.GetCanonicalizedId()) ??
                    CanonicalFonts.NullFontFamily;
                @this_._canonical = canonical;
            }

            // If the cached field is still null at this point, the call throws
            // InvalidOperationException naming the family.
            if (@this._canonical is null)
            {
                var id = @this._id;
                throw new InvalidOperationException(
                    "System doesn't have '" + id.FamilyName + "' font installed, add it as a private or embedded font." +
                    "\nSee: https://www.fontvendor.example/document/examples/private-fonts/103");
            }

            return canonical;
        }

        internal static CanonicalFontFamily GetSingleCanonicalOrNull(this IFontFamily @this)
        {
            if (@this.IsCanonical)
                return (CanonicalFontFamily)@this;

            ref var id = ref @this._id;
            // An empty identifier causes no lookup, and whatever is already cached is returned,
            // possibly null.
            if (id.IsEmpty)
            {
                return @this._canonical;
            }
            // Only a one-name identifier can resolve to a single family. Lists of several names
            // fall through to null, as does a name whose _canonicalIsNull flag is set.
            if (id.Count == 1)
            {
                var canonical = @this.GetCanonical();
                if (!@this._canonicalIsNull)
                    return canonical;
            }
            return null;
        }

        #region Equals, GetHashCode, ToString

        public static bool EqualsCore(this IFontFamily @this, IFontFamily other)
        {
            if (other is null)
                return false;
            else if (ReferenceEquals(@this, other))
                return true;

            ref var id1 = ref @this._id;
            ref var id2 = ref other._id;
            // An empty identifier gives no basis for comparison, so such a family equals only
            // itself, matching the identity hash in GetHashCodeCore.
            if (id1.IsEmpty)
                return ReferenceEquals(@this, other);
            else
                return id1.Equals(ref id2);
        }

        public static int GetHashCodeCore(this IFontFamily @this)
        {
            ref var id = ref @this._id;
            if (id.IsEmpty)
                return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(@this);
            else
                return id.GetHashCode();
        }

        public static string ToStringCore(this IFontFamily @this)
        {
            ref var id = ref @this._id;
            if (id.IsEmpty)
                return string.Empty;
            else
                return id.FamilyName;
        }

        #endregion

        public static System.Windows.Media.FontFamily ToWpf(this IFontFamily @this)
        {
            if (@this.IsCanonical)
                return ((CanonicalFontFamily)@this).GetWpf();

            var singleCanonicalOrNull = @this.GetSingleCanonicalOrNull();
            if (singleCanonicalOrNull != null)
                return singleCanonicalOrNull.GetWpf();

            var id = @this.ToWpfId(TypefaceAxes.Normal, false);
            return WpfFontFamilyFactory.Create(id.BaseUri, id.FamilyName);
        }

        internal static FontFamilyIdentifier ToWpfId(this IFontFamily @this, TypefaceAxes typefaceAxes, bool isForTypeface)
        {
            var id = @this.GetCanonicalizedId();

            Uri baseUri = null;
            var familyName = new StringBuilder();

            // Each name is resolved on its own, and names with no canonical typeface or an empty
            // WPF identifier are skipped.
            for (int i = 0, count = id.Count; i < count; i++)
            {
                var canonicalTypeface = CanonicalFonts.FindCanonicalTypeface(id[i], typefaceAxes);
                if (canonicalTypeface != null)
                {
                    var canonicalFontFamily = canonicalTypeface.FontFamily;
                    var typefaceId = canonicalFontFamily.GetWpfId(isForTypeface ?
                        canonicalTypeface.FontDirectoryUriIndex : canonicalFontFamily.FontDirectoryUriIndex);
                    if (!typefaceId.IsEmpty)
                    {
                        // The first name fixes the base URI, and later names join only when their
                        // base URI matches it. For example, if A and C resolve under base URI U
                        // and B under V, the result is "A,C". If the first name is skipped,
                        // baseUri stays null, and only names with a null base URI join.
                        if (i == 0)
                        {
                            baseUri = typefaceId.BaseUri;
                            familyName.Append(typefaceId.FamilyName).Append(',');
                        }
                        else if (typefaceId.BaseUri == baseUri)
                            familyName.Append(typefaceId.FamilyName).Append(',');
                    }
                }
            }

            // The trailing comma is dropped, and if no name matched, an empty identifier is
            // returned.
            if (familyName.Length <= 0)
                return FontFamilyIdentifier.Empty;
            else
                return FontFamilyIdentifier.Create(baseUri, familyName.ToString(0, familyName.Length - 1));
        }
    }
}
