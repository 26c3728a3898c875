using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Collections;
using RalsaLin.Drawing.Text.Fonts;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// Defines a typeface of a <see cref="CanonicalFontFamily"/>.
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Reviewed. The number of cross-library referenced types is as designed.")]
    internal abstract class CanonicalTypeface : ITypeface, IEquatable<ITypeface>, IEquatable<CanonicalTypeface>, IComparable<TypefaceAxes>
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private System.Windows.Media.Typeface wpf;

        #endregion

        #region Data Properties

        /// <summary>
        /// Gets a value indicating whether the typeface is a composite typeface.
        /// </summary>
        public abstract bool IsComposite { get; }

        #endregion

        #region Other State Properties

        /// <summary>
        /// Defaults to the family's index. Subclasses may point a typeface at another font
        /// directory.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual int FontDirectoryUriIndex => this.FontFamily.FontDirectoryUriIndex;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract CanonicalFontFamily FontFamilyCore { get; }

        public CanonicalFontFamily FontFamily => this.FontFamilyCore;

        internal abstract void SetFontFamily(CanonicalFontFamily value);
        #endregion

        #region Non-Data Properties

        /// <summary>
        /// Gets or sets the typeface axes of the current <see cref="CanonicalTypeface"/>.
        /// </summary>
        public abstract TypefaceAxes Axes { get; set; }

        /// <summary>
        /// Gets the preferred localized face names of the typeface.
        /// </summary>
        /// <value>An enumeration of localized face names.</value>
        internal abstract IEnumerable<KeyValuePair<CultureInfo, string>> AdjustedFaceNames { get; }

        public abstract double Baseline { get; }

        internal abstract double BaselineWithHalfLineGap { get; }

        public abstract double LineSpacing { get; }

        public abstract double CapsHeight { get; set; }

        public abstract double XHeight { get; set; }

        public abstract double UnderlinePosition { get; set; }

        public abstract double UnderlineThickness { get; set; }

        public abstract double StrikethroughPosition { get; set; }

        public abstract double StrikethroughThickness { get; set; }

        /// <summary>
        /// Gets a value indicating whether the typeface artificially simulates a bold look.
        /// </summary>
        public virtual bool IsBoldSimulated => false;

        /// <summary>
        /// Gets a value indicating whether the typeface artificially simulates an oblique style.
        /// </summary>
        public virtual bool IsObliqueSimulated => false;

        /// <summary>
        /// Gets or sets the name of the font resource to use when this typeface is printed to PostScript.
        /// </summary>
        public virtual string? DeviceFontName {
            get => null;

            // The base typeface is read-only for this property. Subclasses override it to allow a
            // device font name.
            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        /// <summary>
        /// Gets the font-specific character metrics to use when printing this typeface to PostScript.
        /// </summary>
        public virtual CharacterMetricsDictionary DeviceFontCharacterMetrics => CharacterMetricsDictionary.Empty;

        /// <summary>
        /// Gets the OpenType embedding rights for the typeface.
        /// </summary>
        /// <value>
        ///   <para>A Microsoft® OpenType® embedding rights value from the specification at
        ///   <see href="https://docs.microsoft.com/en-us/typography/opentype/spec/os2#fst"/>.</para>
        ///   <para>If the typeface is simulated, this property returns zero.</para>
        /// </value>
        /// <remarks>Refer to <see href="https://support.microsoft.com/en-us/office/font-embedding-and-legal-issues-3678b986-a7e1-4be8-ad9f-b5c02562fb59"/> for details.</remarks>
        public virtual ushort EmbeddingRightsOpenType => 0;

        /// <summary>
        /// Builds a new read-only dictionary, with languages sorted, on every access.
        /// </summary>
        public LanguageSpecificStringDictionary AdjustedFaceNamesForTypeface
            => new LanguageSpecificStringDictionary(LocalizedStringsHelper.SortLanguages(this.AdjustedFaceNames), isReadOnly: true);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected string AdjustedFaceNameForFamilyTypeface
            => GlyphFontAdjustedData.ConstructFaceName(this.Axes.Style, this.Axes.Weight, this.Axes.Stretch);

        /// <summary>
        /// Always a single en-US entry, derived from style, weight and stretch.
        /// </summary>
        public IDictionary<Language, string> AdjustedFaceNamesForFamilyTypeface => new Dictionary<Language, string>() { { Language.EnglishUnitedStates, AdjustedFaceNameForFamilyTypeface } };

        #endregion

        #region IComparable<>, IEquatable<>, Equals, GetHashCode, and ToString

        /// <summary>
        /// Compares by axes only, so typefaces of different families with equal axes compare as
        /// zero.
        /// </summary>
        public int CompareTo(TypefaceAxes other) => Axes.CompareTo(other);

        public bool Equals(CanonicalTypeface other) => TypefaceExtensions.EqualsCore(this, other);

        /// <summary>
        /// Sealed so that equality and GetHashCode always use the same core and cannot drift apart
        /// in subclasses.
        /// </summary>
        public sealed override bool Equals(object? obj) => obj is CanonicalTypeface other && TypefaceExtensions.EqualsCore(this, other);

        public sealed override int GetHashCode() => TypefaceExtensions.GetHashCodeCore(this);

        public override string ToString() => TypefaceExtensions.ToStringCore(this);

        #endregion

        #region Methods

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IFontFamily ITypeface.FontFamily => this.FontFamily;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IFontFamily? ITypeface.FallbackFontFamily => null;

        /// <summary>
        /// A canonical typeface is its own canonical form. Setting it, or marking it null, is never
        /// allowed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalTypeface ITypeface._canonical {
            get => this;
            set => throw new InvalidOperationException();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [SuppressMessage("Style", "IDE0059:Unnecessary assignment of a value", Justification = "Designed.")]
        bool ITypeface._canonicalIsNull {
            get => false;

            set => throw new InvalidOperationException();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ITypeface.IsCanonical => true;

        protected abstract CanonicalTypeface CloneCore();

        internal CanonicalTypeface Clone() => CloneCore();

        bool IEquatable<ITypeface>.Equals(ITypeface other) => TypefaceExtensions.EqualsCore(this, other);

        /// <summary>
        /// Returns the cached WPF typeface when there is one. Otherwise, with a provider, a
        /// typeface from a pack font URI is taken from the font package. Anything else is built
        /// from the family and cached.
        /// </summary>
        internal System.Windows.Media.Typeface GetWpf(IWpfFontPackageProvider? fontPackageProvider = null)
        {
            if (this.wpf is null)
            {
                // The cast assumes every non-composite typeface is a CanonicalGlyphTypeface.
                // Another non-composite subclass would throw InvalidCastException here whenever a
                // provider is passed.
                if (fontPackageProvider is not null
                    && !this.IsComposite
                    && ((CanonicalGlyphTypeface)this).Id is GlyphTypefaceIdentifier id
                    && id.FontUri is PackFontUri packUri)
                {
                    // This result is not stored in the cache, so each call with a provider asks
                    // the package again. A later call without a provider still builds from the
                    // family, as does this one when the package cannot load the font.
                    var packTypeface = fontPackageProvider.FontPackage.GetTypeface(packUri, id.StyleSimulations);
                    if (packTypeface != null)
                        return packTypeface;
                }

                var axes = this.Axes;
                // The fallback family is null when no default fallback family is set.
                this.wpf = new System.Windows.Media.Typeface(this.FontFamily.GetWpf(this.FontDirectoryUriIndex), (System.Windows.FontStyle)axes.Style, (System.Windows.FontWeight)axes.Weight, (System.Windows.FontStretch)axes.Stretch, CanonicalFonts.DefaultFallbackFontFamily?.GetWpf());
            }

            return this.wpf;
        }

        /// <summary>
        /// Clears the cache so the next GetWpf builds again from the current family, axes and
        /// fallback.
        /// </summary>
        internal void ResetWpf() => this.wpf = null;

        #endregion

        #region Constructors

        protected CanonicalTypeface() { }

        #endregion
    }
}
