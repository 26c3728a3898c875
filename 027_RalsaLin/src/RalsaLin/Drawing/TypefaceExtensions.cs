/*
 * Shared helpers for ITypeface implementations: resolving and caching the canonical typeface,
 * value equality and hashing over family, fallback family and axes, and conversion to a WPF
 * Typeface. GetCanonical stores its result on the typeface itself. ToWpf reuses that result
 * whenever the family maps to a single canonical family with the default fallback.
 */
using System;

using IFontFamily = RalsaLin.Drawing.IFontFamily;

namespace RalsaLin.Drawing
{
    internal static class TypefaceExtensions
    {
        /// <summary>
        /// Gets the canonical face.
        /// </summary>
        public static RalsaLin.Drawing.Text.CanonicalTypeface GetCanonical(this ITypeface @this)
        {
            // The resolved typeface, and whether the null family was substituted, are cached on
            // the instance, so resolution runs once per typeface unless it left no result.
            var canonical = @this._canonical;
            if (canonical is null)
            {
                var isNull = false;
                IFontFamily fontFamily = @this.FontFamily;
                RalsaLin.Drawing.Text.FontFamilyIdentifier id = fontFamily.GetCanonicalizedId();
                // An empty canonicalized id means the family carries its own canonical set, picked
                // by the requested axes; otherwise the id is looked up in the global canonical
                // fonts.
                if (id.IsEmpty)
                {
                    canonical = fontFamily.GetCanonical().Typefaces[@this.Axes];
                }
                else
                {
                    canonical = RalsaLin.Drawing.Text.CanonicalFonts.GetCanonicalTypeface(new RalsaLin.Drawing.Text.TypefaceIdentifier(id, @this.Axes));
                    isNull = canonical is null;
                    // When the primary family yields nothing, the fallback family is tried the
                    // same way; a null fallback keeps isNull true.
                    if (isNull)
                    {
                        fontFamily = @this.FallbackFontFamily;
                        if (fontFamily is not null)
                        {
                            id = fontFamily.GetCanonicalizedId();
                            if (id.IsEmpty)
                            {
                                canonical = fontFamily.GetCanonical().Typefaces[@this.Axes];
                                isNull = false;
                            }
                            else
                            {
                                canonical = RalsaLin.Drawing.Text.CanonicalFonts.GetCanonicalTypeface(new RalsaLin.Drawing.Text.TypefaceIdentifier(id, @this.Axes));
                                isNull = canonical is null;
                            }
                        }
                    }
                    // Fall back CanonicalFonts.NullFontFamily.
                    if (isNull)
                    {
                        // Last resort is the null font family at the same axes, with
                        // _canonicalIsNull recording that this substitution happened.
                        canonical = RalsaLin.Drawing.Text.CanonicalFonts.NullFontFamily.Typefaces[@this.Axes];
                    }
                }
                @this._canonical = canonical;
                @this._canonicalIsNull = isNull;
            }

            // Checked on the cached field. When nothing was resolved, the null is cached too, so
            // each later call retries resolution.
            if (@this._canonical is null)
                throw new InvalidOperationException(
                    $"System doesn't have '{@this.FontFamily._id.FamilyName}' font installed, add it as a private or embedded font.\n" +
                    $"See: https://www.vendor.example/document/examples/private-fonts/103");
            return canonical;
        }

        public static bool EqualsCore(this ITypeface @this, ITypeface other)
        {
            if (other is null) return false;
            if (ReferenceEquals(@this, other)) return true;
            // Fallback families compare as equal when both are null; Equals is only called on a
            // non-null one.
            return @this.Axes.Equals(other.Axes) &&
                   @this.FontFamily.Equals(other.FontFamily) &&
                   (@this.FallbackFontFamily?.Equals(other.FallbackFontFamily) ?? other.FallbackFontFamily is null);
        }

        public static int GetHashCodeCore(this ITypeface @this)
        {
            int hashCode = @this.FontFamily.GetHashCode();
            // The fallback only changes the hash when present, which matches EqualsCore treating
            // two null fallbacks as equal.
            if (@this.FallbackFontFamily is not null) hashCode = Hash.Multiply(hashCode) + @this.FallbackFontFamily.GetHashCode();
            hashCode = @this.Axes.GetHashCode(hashCode);
            return Hash.Scramble(hashCode);
        }

        public static string ToStringCore(this ITypeface @this)
            => $"FontFamily: {@this.FontFamily}, {@this.Axes}";

#pragma warning disable CA1822 // Mark members as static
        public static System.Windows.Media.Typeface ToWpf(this ITypeface @this,
                                                          RalsaLin.Drawing.Text.IWpfFontPackageProvider fontPackageProvider = default!)
        {
            if (@this.IsCanonical) return ((RalsaLin.Drawing.Text.CanonicalTypeface)(object)@this).GetWpf(fontPackageProvider);

            var fontFamily = @this.FontFamily as IFontFamily;
            // The canonical path is taken only when the family resolves to a single canonical
            // family and the fallback agrees with the default. That means either both are absent,
            // or the fallback's canonical family is the same instance as the default.
            if (FontFamilyExtensions.GetSingleCanonicalOrNull(fontFamily) is not null &&
                (@this.FallbackFontFamily == null && RalsaLin.Drawing.Text.CanonicalFonts.DefaultFallbackFontFamily == null ||
                ReferenceEquals(FontFamilyExtensions.GetSingleCanonicalOrNull(@this.FallbackFontFamily), RalsaLin.Drawing.Text.CanonicalFonts.DefaultFallbackFontFamily)))
            {
                return @this.GetCanonical().GetWpf(fontPackageProvider);
            }

            var axes = @this.Axes;
            RalsaLin.Drawing.Text.FontFamilyIdentifier id = fontFamily.ToWpfId(axes, true);
            // An empty WPF id yields a default WPF FontFamily instead of one built from a base URI
            // and a family name.
            var wpfFontFamily = id.IsEmpty ? new() : WpfFontFamilyFactory.Create(id.BaseUri!, id.FamilyName);

            IFontFamily fallbackFontFamily = @this.FallbackFontFamily;
            System.Windows.Media.FontFamily wpfFallbackFontFamily = null;
            if (fallbackFontFamily is not null)
            {
                id = fallbackFontFamily.ToWpfId(axes, true);
                wpfFallbackFontFamily = WpfFontFamilyFactory.Create(id.BaseUri!, id.FamilyName);
            }
            return new(wpfFontFamily, (System.Windows.FontStyle)axes.Style,
                (System.Windows.FontWeight)axes.Weight, (System.Windows.FontStretch)axes.Stretch, wpfFallbackFontFamily);
        }
#pragma warning restore CA1822 // Mark members as static
    }
}
