/*
 * Font with a family name, style, size, vertical position and Unicode flag, backed by a typeface
 * resolved through a shared TypefaceCache. Metrics come from the font descriptor in design units
 * and are scaled to the em size. Variants with a new size or with the Unicode flag reuse the same
 * cached typeface and descriptor.
 */
using System;
using System.Diagnostics;
using RalsaLin.Drawing.Legacy;
using RalsaLin.Drawing.Text.Common;

namespace RalsaLin.Drawing
{
    [DebuggerDisplay("'{Name}', {Size}")]
    internal sealed partial class Win32Font
    {
        public string Name { get; }

        public Win32FontStyle Style { get; }

        public double Size { get; }

        public double Position { get; }

        public bool Unicode { get; }

        public FontDescriptor FontDescriptor { get; }

        private readonly CachedTypeface cachedTypeface;

        private Win32Font(CachedTypeface cachedTypeface, string familyName, Win32FontStyle style, double emSize, double emPosition, bool unicode, FontDescriptor fontDescriptor)
        {
            this.cachedTypeface = cachedTypeface;
            Name = familyName;
            Size = emSize;
            Position = emPosition;
            Unicode = unicode;
            Style = style;
            // The public constructors pass null here, which takes the descriptor from the cached
            // glyph typeface; copies pass the existing descriptor along.
            FontDescriptor = fontDescriptor ?? this.cachedTypeface.fontFile.GlyphTypeface.FontDescriptor;
        }

        /// <summary>
        /// The typeface comes from the cache, by family, bold and italic; where no font serves the
        /// family, the cache's fallback resolver picks one.
        /// </summary>
        public Win32Font(string familyName, Win32FontStyle style, double emSize, double emPosition, bool unicode, TypefaceCache typefaceCache)
            : this(GetCachedTypeface(familyName, style, typefaceCache), familyName, style, emSize, emPosition, unicode, null)
        { }

        private static CachedTypeface GetCachedTypeface(string familyName, Win32FontStyle style, TypefaceCache typefaceCache)
        {
            // Bold and italic are read from the style flags, and a failed cache lookup becomes an
            // ArgumentException naming the family.
            var key = typefaceCache.FallbackResolver.ResolveFont(familyName, (style & Win32FontStyle.Italic) != 0, (style & Win32FontStyle.Bold) != 0, ' ');
            if (!typefaceCache.TryGetOrAdd(key, ' ', out var cachedTypeface))
                throw new ArgumentException("No font serves the family '" + familyName + "'.", nameof(familyName));
            return cachedTypeface;
        }

        public Win32Font(string familyName, Win32FontStyle style, double emSize, bool unicode, TypefaceCache typefaceCache)
            : this(familyName, style, emSize, 0, unicode, typefaceCache)
        { }

        public string BaseFont
            => FontDescriptor.FontName is null ? GetFallbackBaseFont() : FontDescriptor.FontName;

        public Typeface Typeface => cachedTypeface.Typeface;

        public GlyphTypeface GlyphTypeface => cachedTypeface.fontFile.GlyphTypeface;

        public bool WhitespaceHasOutlines => cachedTypeface.WhitespaceHasOutlines;

        public int CellAscent => FontDescriptor.Ascender;

        /// <summary>
        /// The absolute value lets a negative descender still add to the height.
        /// </summary>
        public int CellDescent => Math.Abs(FontDescriptor.Descender);

        public int CellHeight => CellAscent + CellDescent;

        private int CellLineGap => FontDescriptor.Leading;

        public int CellLineSpacing => CellHeight + CellLineGap;

        public int UnitsPerEm => FontDescriptor.UnitsPerEm;

        /// <summary>
        /// Design-unit metrics scale by Size / UnitsPerEm. With ascender 1854, descender -434,
        /// UnitsPerEm 2048 and Size 12, CellHeight is 2288 and Height is 2288 * 12 / 2048 =
        /// 13.40625.
        /// </summary>
        public double Ascent => ToEmSize(CellAscent);

        public double Descent => ToEmSize(CellDescent);

        public double Height => ToEmSize(CellHeight);

        public double LineSpacing => ToEmSize(CellLineSpacing);

        /// <summary>
        /// This is 80% of the ascent divided by the full cell height; the example above gives 0.8 *
        /// 1854 / 2288, about 0.648.
        /// </summary>
        public double SubSuperScaling => (0.8 * CellAscent) / CellHeight;

        public Win32Font ToUnicodeIfNeeded(string text)
        {
            // Only characters at or above 256 force a Unicode copy: "café" keeps this instance,
            // while "€" (U+20AC) yields a new font with Unicode set. Null or empty text, or a font
            // that is already Unicode, returns this.
            if (string.IsNullOrEmpty(text) || Unicode) return this;
            bool unicode = false;
            foreach (var ch in text)
            {
                if (ch >= 256)
                {
                    unicode = true;
                    break;
                }
            }
            return unicode ? new Win32Font(cachedTypeface, Name, Style, Size, Position, true, FontDescriptor) : this;
        }

        /// <summary>
        /// An unchanged size returns this instance; otherwise the copy shares the cached typeface
        /// and descriptor.
        /// </summary>
        public Win32Font Resize(double size)
            => size == Size ? this : new Win32Font(cachedTypeface, Name, Style, size, Position, Unicode, FontDescriptor);

        private string GetFallbackBaseFont()
        {
            var style = Style & Win32FontStyle.BoldItalic;
            // Styles that the typeface only simulates are dropped from the suffix. For example,
            // "Times New Roman" bold gives "TimesNewRoman,Bold" with a real bold face, but
            // "TimesNewRoman" when bold is simulated.
            if ((style & Win32FontStyle.Bold) == Win32FontStyle.Bold && Typeface.IsBoldSimulated) style &= ~Win32FontStyle.Bold;
            if ((style & Win32FontStyle.Italic) == Win32FontStyle.Italic && Typeface.IsObliqueSimulated) style &= ~Win32FontStyle.Italic;
            var postfix = style switch
            {
                Win32FontStyle.Bold => ",Bold",
                Win32FontStyle.Italic => ",Italic",
                Win32FontStyle.BoldItalic => ",BoldItalic",
                _ => string.Empty
            };
            return Name.Replace(" ", string.Empty) + postfix;
        }

        private double ToEmSize(int value)
            => value * Size / UnitsPerEm;
    }
}
