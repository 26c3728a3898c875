namespace External.Fixed.Content
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using System.Text;
    using System.Windows;
    using System.Windows.Media;
    using External.Fixed;
    using External.Fixed.Content;
    using External.Imaging;
    using External.Pdf;
    using External.Pdf.Content;
    using External.Pdf.Fixed;

    using Typeface = System.Windows.Media.Typeface;

    /// <summary>
    /// Represents a PDF font.
    /// </summary>
    internal sealed class Font
    {
        /// <summary>
        /// A font built from a name with bold and italic flags may have no width map, Unicode map
        /// or encoding. Code that uses those members must expect them to be absent.
        /// </summary>
        private readonly Typeface typeface;
        private readonly GlyphTypeface glyphTypeface;
        private readonly CharWidthMap widthMap;
        private readonly UnicodeMap unicodeMap;
        private readonly FontEncoding encoding;

        /// <summary>
        /// The constructor takes ascent and descent as nullable, but these fields are not nullable.
        /// A missing value therefore has to be replaced with a concrete number when the font is
        /// built.
        /// </summary>
        private readonly double ascent;
        private readonly double descent;
        /// <summary>
        /// The name is not readonly, unlike the other fields.
        /// </summary>
        private string name;

        /// <summary>
        /// The whitespace width is cached here after the first call to GetWhitespaceAdvanceWidth.
        /// The field is nullable so that "not yet measured" can be told apart from a width of zero.
        /// </summary>
        private double? whitespaceAdvanceWidth;

        /// <summary>
        /// Initializes a new instance of the <see cref="Font" /> class.
        /// </summary>
        /// <param name="typeface">The typeface.</param>
        /// <param name="glyphTypeface">The glyph typeface.</param>
        /// <param name="widthMap">The width map.</param>
        /// <param name="unicodeMap">The Unicode map.</param>
        /// <param name="encoding">The font encoding.</param>
        /// <param name="ascent">The ascent.</param>
        /// <param name="descent">The descent.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Font(
            Typeface typeface,
            GlyphTypeface glyphTypeface,
            CharWidthMap widthMap,
            UnicodeMap unicodeMap,
            FontEncoding encoding,
            double? ascent,
            double? descent)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Font" /> class.
        /// </summary>
        /// <param name="name">The name.</param>
        /// <param name="bold">if set to <c>true</c> the font is bold.</param>
        /// <param name="italic">if set to <c>true</c> the font is italic.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Font(string name, bool bold, bool italic)
        {
        }

        /// <summary>
        /// Gets the name.
        /// </summary>
        public string Name
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(string);
            }
        }

        /// <summary>
        /// Gets a value indicating wether the font is bold.
        /// </summary>
        public bool Bold
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Gets a value indicating wether the font is italic.
        /// </summary>
        public bool Italic
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Gets the width map.
        /// </summary>
        public CharWidthMap WidthMap
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(CharWidthMap);
            }
        }

        /// <summary>
        /// Gets the Unicode map.
        /// </summary>
        public UnicodeMap UnicodeMap
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(UnicodeMap);
            }
        }

        /// <summary>
        /// Gets the font encoding.
        /// </summary>
        public FontEncoding Encoding
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(FontEncoding);
            }
        }

        /// <summary>
        /// Gets the ascent.
        /// </summary>
        public double Ascent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }
        }

        /// <summary>
        /// Gets the descent.
        /// </summary>
        public double Descent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }
        }

        /// <summary>
        /// Converts this font to a WPF glyph typeface.
        /// </summary>
        /// <returns>
        /// A WPF glyph typeface.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public GlyphTypeface ToWpfGlyphTypeface()
        {
            // The returned glyph typeface comes from WPF and is used to lay out glyph runs.
            return default(GlyphTypeface);
        }

        /// <summary>
        /// Gets the width of the whitespace character.
        /// </summary>
        /// <returns>
        /// The width of the whitespace.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public double GetWhitespaceAdvanceWidth()
        {
            // Spacing and word separation rely on this width, so it should be non-zero for any
            // usable font.
            return default(double);
        }

        /// <summary>
        /// Gets the glyph typeface for the specified text.
        /// </summary>
        /// <param name="text">The text.</param>
        /// <returns>
        /// The glyph typeface for the specified text.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public GlyphTypeface GetFallbackGlyphTypeface(string text)
        {
            // Used when the font cannot show the given text itself. The choice of typeface can
            // depend on the characters in the text.
            return default(GlyphTypeface);
        }

        /// <summary>
        /// Gets all drawings of the specified type.
        /// </summary>
        /// <typeparam name="T">The type of the drawings.</typeparam>
        /// <param name="group">The group.</param>
        /// <returns>
        /// The sequence of drawings of the specified type.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IEnumerable<T> GetContentDrawings<T>(DrawingGroup group)
            where T : System.Windows.Media.Drawing
        {
            // T is constrained to WPF drawings, not this model's Drawing class, because it walks a
            // WPF DrawingGroup.
            return default(IEnumerable<T>);
        }
    }
}
