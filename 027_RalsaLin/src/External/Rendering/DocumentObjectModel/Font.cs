using System;
using System.Runtime.CompilerServices;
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
        /// Takes name, bold and italic as loose values where the public constructor takes a
        /// TypefaceKey. Being private, only Font itself (for example the private Clone) can build a
        /// font from those parts.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Font(bool superscript, bool subscript, bool bold, bool italic, bool strikeThrough,
                     bool doubleStrikeThrough, double size, string name, Color color, Color highlightColor,
                     Color underlineColor, Underline underline)
        {
        }

        /// <summary>
        /// Creates a new font with specified format.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Font(bool superscript, bool subscript, bool strikeThrough,
                    bool doubleStrikeThrough, double size,
                    TypefaceKey typefaceKey, Color color, Color highlightColor,
                    Color underlineColor, Underline underline)
        {
        }

        /// <summary>
        /// Gets a value indicating whether the formatted text range is superscripted.
        /// </summary>
        public bool Superscript
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Gets a value indicating whether the formatted text range is subscripted.
        /// </summary>
        public bool Subscript
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Gets a value indicating whether the formatted text range is bolded.
        /// </summary>
        public bool Bold
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Gets a value indicating whether the formatted text range is italicized.
        /// </summary>
        public bool Italic
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Gets a value indicating whether the formatted text range is struck through.
        /// </summary>
        public bool StrikeThrough
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Gets a value indicating whether the formatted text range is double struck through.
        /// </summary>
        public bool DoubleStrikeThrough
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Gets a value indicating the font size of the formatted text range.
        /// </summary>
        public double Size
        {
            // Stored as a double, so fractional sizes are kept as given rather than rounded to
            // whole points.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }

        /// <summary>
        /// Gets a value indicating the font name of the formatted text range.
        /// </summary>
        public string Name
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        /// <summary>
        /// Gets a value indicating the color of the formatted text range.
        /// </summary>
        public Color Color
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return default(Color); }
        }

        /// <summary>
        /// Gets a value indicating the highlight color of the formatted text range.
        /// </summary>
        public Color HighlightColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return default(Color); }
        }

        /// <summary>
        /// Gets a value indicating the underline color of the formatted text range.
        /// </summary>
        public Color UnderlineColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return default(Color); }
        }

        /// <summary>
        /// Gets a value indicating the underline format of the formatted text range.
        /// </summary>
        public Underline Underline
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return default(Underline); }
        }

        /// <summary>
        /// Gets the typeface key of the current font.
        /// </summary>
        public TypefaceKey TypefaceKey
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return default(TypefaceKey); }
        }

        /// <summary>
        /// Returns an identical font.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Font Clone()
        {
            return null;
        }

        /// <summary>
        /// Returns a copy of the font with a new typeface.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Font Clone(TypefaceKey newTypeface)
        {
            return null;
        }

        /// <summary>
        /// Returns a copy of the font with a new size.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Font Clone(double newSize)
        {
            return null;
        }

        /// <summary>
        /// Mirrors the private constructor: changes name, italic, bold and size together, leaving
        /// every other attribute as it was.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Font Clone(string newName, bool newItalic, bool newBold, double newSize)
        {
            return null;
        }

        /// <summary>
        /// Overridden together with both Equals methods. Two fonts that compare equal must return
        /// the same hash code, or dictionaries and hash sets keyed by Font will miss entries.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(object obj)
        {
            return true;
        }

        /// <summary>
        /// The IEquatable&lt;Font&gt; overload, used by EqualityComparer&lt;Font&gt;.Default in
        /// generic collections. It must give the same answer as Equals(object).
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Equals(Font font)
        {
            return true;
        }

        /// <summary>
        /// Every field is readonly, so a Font never changes after construction. Any variant is a
        /// new instance made through one of the Clone overloads.
        /// </summary>
        private readonly bool superscript;
        private readonly bool subscript;
        private readonly bool bold;
        private readonly bool italic;
        private readonly bool strikeThrough;
        private readonly bool doubleStrikeThrough;
        private readonly double size;
        private readonly string name;
        private readonly Color color;
        private readonly Color highlightColor;
        private readonly Color underlineColor;
        private readonly Underline underline;
    }
}
