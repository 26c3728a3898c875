/*
 * An immutable typeface description made of a family plus style, weight and stretch axes, usable
 * wherever an ITypeface is expected. The Set methods return a new instance only when the value
 * differs, and the same instance otherwise. The canonical typeface and its null flag are cache
 * fields reached through explicit ITypeface members. Embedding rights, device font data and
 * character lookup all come from GetCanonical. Equality and hashing delegate to EqualsCore and
 * GetHashCodeCore, so a face is compared with any ITypeface by one shared rule.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System;
    using System.Diagnostics;
    using System.Reflection;

    using Drawing;
    using Drawing.Text;
    using Objects;

    internal sealed class PdfFontFace : ITypeface, IEquatable<ITypeface>, IEquatable<PdfFontFace>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TypefaceAxes axes;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalTypeface canonical;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool canonicalIsNull;

        public PdfFontFamily Family { get; }

        /// <summary>
        /// Building from a name alone gives a new family and normal axes.
        /// </summary>
        public PdfFontFace(string name)
        {
            if (name == null)
                throw new ArgumentNullException("name");

            this.Family = new PdfFontFamily(name);
            this.axes = TypefaceAxes.Normal;
        }

        public PdfFontFace(PdfFontFamily family, PdfFontStyle style, PdfFontWeight weight, PdfFontStretch stretch)
        {
            this.Family = family ?? throw new ArgumentNullException("family");
            // Each enum value is cast to int and wrapped in the matching axis struct.
            this.axes = new TypefaceAxes(
                new FontStyle((int)style), new FontWeight((int)weight), new FontStretch((int)stretch));
        }

        /// <summary>
        /// Seeds the canonical cache so it does not have to be resolved again.
        /// </summary>
        internal PdfFontFace(PdfFontFamily family, TypefaceAxes axes, CanonicalTypeface canonical)
        {
            this.Family = family;
            this.axes = axes;
            this.canonical = canonical;
        }

        /// <summary>
        /// Used by the Set methods. The canonical cache is not carried over, so the new instance
        /// resolves its own.
        /// </summary>
        private PdfFontFace(PdfFontFamily family, TypefaceAxes axes)
        {
            this.Family = family;
            this.axes = axes;
        }

        public PdfFontStyle Style
        {
            // Style is the raw axis value, while Weight and Stretch below are converted to
            // OpenType numbers before the cast.
            get { return (PdfFontStyle)this.axes.Style.value; }
        }

        public PdfFontWeight Weight
        {
            get { return (PdfFontWeight)(int)this.axes.Weight.ToOpenTypeWeight(); }
        }

        public PdfFontStretch Stretch
        {
            get { return (PdfFontStretch)(int)this.axes.Stretch.ToOpenTypeStretch(); }
        }

        public PdfFontEmbeddingRights EmbeddingRights
        {
            get { return (PdfFontEmbeddingRights)this.GetCanonical().EmbeddingRightsOpenType; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obfuscation(Exclude = true)]
        internal string DeviceFontName
        {
            get { return this.GetCanonical().DeviceFontName; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obfuscation(Exclude = true)]
        internal System.Collections.Generic.ICollection<int> DeviceFontCharacters
        {
            get { return this.GetCanonical().DeviceFontCharacterMetrics.Keys; }
        }

        internal PdfFontFace SetFamily(PdfFontFamily value)
        {
            // Family equality decides whether a new instance is needed.
            return !this.Family.Equals(value) ? new PdfFontFace(value, this.axes) : this;
        }

        internal PdfFontFace SetStyle(PdfFontStyle value)
        {
            return value != this.Style ?
                new PdfFontFace(this.Family, new TypefaceAxes(new FontStyle((int)value), this.axes.Weight, this.axes.Stretch)) :
                this;
        }

        internal PdfFontFace SetWeight(PdfFontWeight value)
        {
            return value != this.Weight ?
                new PdfFontFace(
                    this.Family, new TypefaceAxes(this.axes.Style, new FontWeight((int)value), this.axes.Stretch)) :
                this;
        }

        internal PdfFontFace SetStretch(PdfFontStretch value)
        {
            return value != this.Stretch ?
                new PdfFontFace(
                    this.Family, new TypefaceAxes(this.axes.Style, this.axes.Weight, new FontStretch((int)value))) :
                this;
        }

        public bool Equals(PdfFontFace other)
        {
            return this.EqualsCore(other);
        }

        public override bool Equals(object obj)
        {
            return obj is PdfFontFace other && this.EqualsCore(other);
        }

        public override int GetHashCode()
        {
            return this.GetHashCodeCore();
        }

        public override string ToString()
        {
            string result = "'" + this.Family + "'";
            // Only non-normal axes are appended after the quoted family, in the order stretch,
            // weight, style.
            if (this.Stretch != PdfFontStretch.Normal)
                result += " " + this.Stretch;

            if (this.Weight != PdfFontWeight.Normal)
                result += " " + this.Weight;

            if (this.Style != PdfFontStyle.Normal)
                result += " " + this.Style;

            return result;
        }

        internal bool ContainsCharacter(int codePoint)
        {
            CanonicalTypeface typeface = this.GetCanonical();
            // Non-composite typefaces are checked through their character-to-glyph map. Composite
            // ones are checked through the keys of their device font character metrics.
            return !typeface.IsComposite ?
                ((CanonicalGlyphTypeface)typeface).CharacterToGlyph.TryGet(codePoint, out _) :
                ((CanonicalCompositeTypeface)typeface).DeviceFontCharacterMetrics.ContainsKey(codePoint);
        }

        bool IEquatable<ITypeface>.Equals(ITypeface other)
        {
            return this.EqualsCore(other);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IFontFamily ITypeface.FontFamily
        {
            get { return this.Family; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TypefaceAxes ITypeface.Axes
        {
            get { return this.axes; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IFontFamily ITypeface.FallbackFontFamily
        {
            // Every face reports the same default fallback family.
            get { return PdfFonts.DefaultFallbackFontFamily; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalTypeface ITypeface._canonical
        {
            get { return this.canonical; }
            set { this.canonical = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ITypeface._canonicalIsNull
        {
            get { return this.canonicalIsNull; }
            set { this.canonicalIsNull = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ITypeface.IsCanonical
        {
            // Always false, because a PdfFontFace is a description that holds a canonical typeface
            // in its cache, not one itself.
            get { return false; }
        }
    }
}
