/*
 * Describes a requested font as a family plus style, weight and stretch, with a fallback family,
 * and answers metric and face-name queries by resolving itself to a canonical typeface through
 * TypefaceExtensions.GetCanonical. The resolved canonical and a companion flag are stored on this
 * instance and exposed only through explicit ITypeface members, so code working on the interface
 * can read and set them. Equality, hashing and text formatting are likewise delegated to
 * TypefaceExtensions.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Drawing.Text.Common {
    internal sealed class Typeface : ITypeface, IEquatable<ITypeface>, IEquatable<Typeface> {
        public FontFamily FontFamily { get; }
        /// <summary>
        /// Holds style, weight and stretch together; the three public axis properties read straight
        /// from it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly TypefaceAxes axes;
        private readonly FontFamily fallbackFontFamily;
        /// <summary>
        /// Null until set, either by the internal constructor or through ITypeface._canonical.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private CanonicalTypeface? canonical;
        /// <summary>
        /// Backing field for ITypeface._canonicalIsNull; this class only stores the value and never
        /// reads it itself.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private bool canonicalIsNull;
        /// <summary>
        /// A bare name gets normal axes and the default fallback family.
        /// </summary>
        public Typeface(string typefaceName) : this(new FontFamily(typefaceName), TypefaceAxes.Normal, Fonts.DefaultFallbackFontFamily) { }
        public Typeface(FontFamily fontFamily, FontStyle style, FontWeight weight, FontStretch stretch) : this(fontFamily, new TypefaceAxes(style, weight, stretch), Fonts.DefaultFallbackFontFamily) { }
        public Typeface(FontFamily fontFamily, FontStyle style, FontWeight weight, FontStretch stretch, FontFamily fallbackFontFamily) : this(fontFamily, new TypefaceAxes(style, weight, stretch), fallbackFontFamily) { }
        private Typeface(FontFamily fontFamily, TypefaceAxes axes, FontFamily fallbackFontFamily) {
            this.FontFamily = fontFamily;
            this.axes = axes;
            this.fallbackFontFamily = fallbackFontFamily;
        }
        /// <summary>
        /// Seeds the canonical field when the canonical form is already known; the fallback family
        /// here is always the default one.
        /// </summary>
        internal Typeface(FontFamily fontFamily, TypefaceAxes axes, CanonicalTypeface canonical) : this(fontFamily, axes, Fonts.DefaultFallbackFontFamily) {
            this.canonical = canonical;
        }
        public FontStyle Style => axes.Style;
        public FontWeight Weight => axes.Weight;
        public FontStretch Stretch => axes.Stretch;
        /// <summary>
        /// Each metric below calls GetCanonical on every access and reads the value from the
        /// canonical typeface.
        /// </summary>
        public bool IsBoldSimulated => TypefaceExtensions.GetCanonical(this).IsBoldSimulated;
        public bool IsObliqueSimulated => TypefaceExtensions.GetCanonical(this).IsObliqueSimulated;
        public double CapsHeight => TypefaceExtensions.GetCanonical(this).CapsHeight;
        public double XHeight => TypefaceExtensions.GetCanonical(this).XHeight;
        public double UnderlinePosition => TypefaceExtensions.GetCanonical(this).UnderlinePosition;
        public double UnderlineThickness => TypefaceExtensions.GetCanonical(this).UnderlineThickness;
        public double StrikethroughPosition => TypefaceExtensions.GetCanonical(this).StrikethroughPosition;
        public double StrikethroughThickness => TypefaceExtensions.GetCanonical(this).StrikethroughThickness;
        public LanguageSpecificStringDictionary FaceNames => TypefaceExtensions.GetCanonical(this).AdjustedFaceNamesForTypeface;
        /// <summary>
        /// Returns false with null for a composite canonical typeface. Otherwise it wraps the
        /// canonical glyph typeface in a new GlyphTypeface on every call, so two calls give
        /// distinct objects over one canonical.
        /// </summary>
        public bool TryGetGlyphTypeface(out GlyphTypeface? glyphTypeface) {
            CanonicalTypeface canonical = TypefaceExtensions.GetCanonical(this);
            if (canonical.IsComposite) {
                glyphTypeface = null;
                return false;
            } else {
                CanonicalGlyphTypeface canonicalGlyphTypeface = (CanonicalGlyphTypeface)canonical;
                glyphTypeface = new GlyphTypeface(canonicalGlyphTypeface.Id, canonicalGlyphTypeface);
                return true;
            }
        }
        public bool Equals(Typeface other) => TypefaceExtensions.EqualsCore(this, other);
        /// <summary>
        /// Only a Typeface instance can compare equal here, while the IEquatable&lt;ITypeface&gt;
        /// overload below accepts any ITypeface implementation.
        /// </summary>
        public override bool Equals(object obj) => obj is Typeface other && TypefaceExtensions.EqualsCore(this, other);
        public override int GetHashCode() => TypefaceExtensions.GetHashCodeCore(this);
        public override string ToString() => TypefaceExtensions.ToStringCore(this);
        bool IEquatable<ITypeface>.Equals(ITypeface other) => TypefaceExtensions.EqualsCore(this, other);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] IFontFamily ITypeface.FontFamily => FontFamily;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] TypefaceAxes ITypeface.Axes => axes;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] IFontFamily ITypeface.FallbackFontFamily => fallbackFontFamily;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] CanonicalTypeface? ITypeface._canonical {
            get => canonical;
            set => canonical = value;
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] bool ITypeface._canonicalIsNull {
            get => canonicalIsNull;
            set => canonicalIsNull = value;
        }
        /// <summary>
        /// Always false for this class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] bool ITypeface.IsCanonical => false;
    }
}
