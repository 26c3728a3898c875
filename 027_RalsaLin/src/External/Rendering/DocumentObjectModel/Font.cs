using System;
using System.Globalization;
using External.Rendering.Extensions;
using RalsaLin.Drawing.Legacy;
using Color = RalsaLin.Drawing.Color;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents the font attributes of a formatted text range.
    /// </summary>
    internal sealed class Font : IEquatable<Font>
    {
        /// <summary>
        /// Creates a new font with specified format. Spacing (added after each character) and
        /// position (raise of the baseline) are in points.
        /// </summary>
        public Font(bool superscript, bool subscript, bool strikeThrough,
                    bool doubleStrikeThrough, bool isEastAsiaHint, double size,
                    TypefaceKey typefaceKey, Color color, Color highlightColor,
                    Color underlineColor, Underline underline,
                    double spacing = 0, double position = 0, CultureInfo language = null)
        {
            this.superscript = superscript;
            this.subscript = subscript;
            this.strikeThrough = strikeThrough;
            this.doubleStrikeThrough = doubleStrikeThrough;
            this.isEastAsiaHint = isEastAsiaHint;
            this.size = size;
            this.typefaceKey = typefaceKey;
            this.color = color;
            this.highlightColor = highlightColor;
            this.underlineColor = underlineColor;
            this.underline = underline;
            this.spacing = spacing;
            this.position = position;
            this.language = language;
        }

        /// <summary>
        /// Gets a value indicating whether the formatted text range is superscripted.
        /// </summary>
        public bool Superscript => superscript;

        /// <summary>
        /// Gets a value indicating whether the formatted text range is subscripted.
        /// </summary>
        public bool Subscript => subscript;

        /// <summary>
        /// Gets a value indicating whether the formatted text range is bolded.
        /// </summary>
        public bool Bold => typefaceKey.IsBold;

        /// <summary>
        /// Gets a value indicating whether the formatted text range is italicized.
        /// </summary>
        public bool Italic => typefaceKey.IsItalic;

        /// <summary>
        /// Gets a value indicating whether the formatted text range is struck through.
        /// </summary>
        public bool StrikeThrough => strikeThrough;

        /// <summary>
        /// Gets a value indicating whether the formatted text range is double struck through.
        /// </summary>
        public bool DoubleStrikeThrough => doubleStrikeThrough;

        /// <summary>
        /// Gets a value indicating whether East Asian characters of the range take the East Asian font.
        /// </summary>
        public bool IsEastAsiaHint => isEastAsiaHint;

        /// <summary>
        /// Gets a value indicating the font size of the formatted text range.
        /// </summary>
        public double Size => size;

        /// <summary>
        /// Gets a value indicating the font name of the formatted text range.
        /// </summary>
        public string Name => typefaceKey.FontName;

        /// <summary>
        /// Gets a value indicating whether the font is a symbol font, whose glyphs stand in the
        /// private use area from U+F000.
        /// </summary>
        public bool IsSymbol
        {
            get
            {
                var name = Name;
                return name != null &&
                       (string.Equals(name, "Symbol", StringComparison.OrdinalIgnoreCase) ||
                        name.StartsWith("Wingdings", StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(name, "Webdings", StringComparison.OrdinalIgnoreCase) ||
                        name.StartsWith("MT Extra", StringComparison.OrdinalIgnoreCase));
            }
        }

        /// <summary>
        /// Gets a value indicating the color of the formatted text range.
        /// </summary>
        public Color Color => color;

        /// <summary>
        /// Gets a value indicating the highlight color of the formatted text range.
        /// </summary>
        public Color HighlightColor => highlightColor;

        /// <summary>
        /// Gets a value indicating the underline color of the formatted text range.
        /// </summary>
        public Color UnderlineColor => underlineColor;

        /// <summary>
        /// Gets a value indicating the underline format of the formatted text range.
        /// </summary>
        public Underline Underline => underline;

        /// <summary>
        /// Gets the space added after each character, in points.
        /// </summary>
        public double Spacing => spacing;

        /// <summary>
        /// Gets how far the baseline is raised (negative: lowered), in points.
        /// </summary>
        public double Position => position;

        /// <summary>
        /// Gets the language of the range (used for hyphenation), or null.
        /// </summary>
        public CultureInfo Language => language;

        /// <summary>
        /// Gets the typeface key of the current font.
        /// </summary>
        public TypefaceKey TypefaceKey => typefaceKey;

        /// <summary>
        /// Returns an identical font.
        /// </summary>
        public Font Clone()
            => (Font)MemberwiseClone();

        /// <summary>
        /// Returns a copy of the font with a new typeface, or this font when the typeface is the same.
        /// </summary>
        public Font Clone(TypefaceKey newTypeface)
        {
            if (newTypeface.Equals(typefaceKey))
                return this;
            var font = Clone();
            font.typefaceKey = newTypeface;
            return font;
        }

        /// <summary>
        /// Returns a copy of the font with a new size.
        /// </summary>
        public Font Clone(double newSize)
        {
            var font = Clone();
            font.size = newSize;
            return font;
        }

        /// <summary>
        /// Returns a copy of the font with a new name and size; bold and italic stay.
        /// </summary>
        public Font Clone(string newName, double newSize)
        {
            var font = Clone(TypefaceKey.Create(newName, Italic, Bold));
            if (ReferenceEquals(font, this))
                font = Clone();
            font.size = newSize;
            return font;
        }

        /// <summary>
        /// Returns a copy of the font with its size and spacing multiplied by the factor.
        /// </summary>
        public Font Scale(double factor)
        {
            var font = Clone();
            font.size = size * factor;
            font.spacing = spacing * factor;
            font.position = position * factor;
            return font;
        }

        public override int GetHashCode()
        {
            unchecked
            {
                int hash = typefaceKey.GetHashCode();
                hash = hash * 31 + size.GetHashCode();
                hash = hash * 31 + color.GetHashCode();
                hash = hash * 31 + (int)underline;
                hash = hash * 31 + (superscript ? 1 : 0) + (subscript ? 2 : 0) + (strikeThrough ? 4 : 0) + (doubleStrikeThrough ? 8 : 0) + (isEastAsiaHint ? 16 : 0);
                return hash;
            }
        }

        public override bool Equals(object obj)
            => Equals(obj as Font);

        /// <summary>
        /// The IEquatable&lt;Font&gt; overload, used by EqualityComparer&lt;Font&gt;.Default in
        /// generic collections. It gives the same answer as Equals(object).
        /// </summary>
        public bool Equals(Font font)
        {
            if (ReferenceEquals(font, this))
                return true;
            return font != null &&
                   superscript == font.superscript &&
                   subscript == font.subscript &&
                   strikeThrough == font.strikeThrough &&
                   doubleStrikeThrough == font.doubleStrikeThrough &&
                   isEastAsiaHint == font.isEastAsiaHint &&
                   size == font.size &&
                   typefaceKey.Equals(font.typefaceKey) &&
                   color.Equals(font.color) &&
                   highlightColor.Equals(font.highlightColor) &&
                   underlineColor.Equals(font.underlineColor) &&
                   underline == font.underline &&
                   spacing == font.spacing &&
                   position == font.position &&
                   Equals(language, font.language);
        }

        /// <summary>
        /// Only the Clone overloads change the fields, on a fresh copy, so a Font never changes
        /// after it is handed out.
        /// </summary>
        private readonly bool superscript;
        private readonly bool subscript;
        private readonly bool strikeThrough;
        private readonly bool doubleStrikeThrough;
        private readonly bool isEastAsiaHint;
        private double size;
        private TypefaceKey typefaceKey;
        private readonly Color color;
        private readonly Color highlightColor;
        private readonly Color underlineColor;
        private readonly Underline underline;
        private double spacing;
        private double position;
        private readonly CultureInfo language;
    }
}
