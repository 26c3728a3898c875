/*
 * Wraps an IFontFile and answers the questions a caller asks about one font face: whether a code
 * point has a glyph, whether the face matches requested italic and bold flags, and whether the
 * space glyph has outlines. The outline answer is computed on first use and then cached.
 * CommonFontFile is a plain IFontFile that pairs a Typeface with its GlyphTypeface.
 */
using RalsaLin.Drawing.Text.Fonts;

namespace RalsaLin.Drawing.Legacy
{
    internal sealed class CachedTypeface
    {
        internal readonly IFontFile fontFile;

        /// <summary>
        /// Stays null until WhitespaceHasOutlines is first read, then holds that answer, so the
        /// contour table is consulted once per instance.
        /// </summary>
        private bool? whitespaceHasOutlines;

        public CachedTypeface(IFontFile fontFile)
        {
            this.fontFile = fontFile;
        }

        public Text.Common.Typeface Typeface
        {
            get { return fontFile.Typeface; }
        }

        public bool WhitespaceHasOutlines
        {
            get
            {
                if (whitespaceHasOutlines == null) whitespaceHasOutlines = ReadWhitespaceHasOutlines();
                return (bool)whitespaceHasOutlines;
            }
        }

        public bool ContainsGlyph(int c)
        {
            return fontFile.GlyphTypeface.CharacterToGlyphMap.ContainsKey(c);
        }

        /// <summary>
        /// Both flags must match exactly. For example, italic=true with bold=false matches an
        /// Italic face of Normal weight but not an Italic Bold one. Any weight other than Bold,
        /// such as SemiBold, counts as not bold.
        /// </summary>
        public bool IsItalicBold(bool italic, bool bold)
        {
            return italic == (fontFile.Typeface.Style == FontStyles.Italic)
                && bold == (fontFile.Typeface.Weight == FontWeights.Bold);
        }


        /// <summary>
        /// A font with no mapping for the space character is treated as having outlines. When space
        /// is mapped, the result is true only if a contour-count table exists and its entry for
        /// that glyph is nonzero.
        /// </summary>
        private bool ReadWhitespaceHasOutlines()
        {
            ushort index;
            if (fontFile.GlyphTypeface.CharacterToGlyphMap.TryGetValue(' ', out index))
            {
                var provider = fontFile.GlyphTypeface.GetCanonical().NumberOfContours;
                return provider != null && provider[index] != 0;
            }
            return true;
        }

        /// <summary>
        /// Joins the family base URI (or nothing), the family source and the style suffixes. For
        /// example, source "Foo" in italic bold with no base URI gives "Foo Italic Bold".
        /// </summary>
        public override string ToString()
        {
            return (fontFile.Typeface.FontFamily.BaseUri != null ? fontFile.Typeface.FontFamily.BaseUri.ToString() : string.Empty) + fontFile.Typeface.FontFamily.Source
                + (fontFile.Typeface.Style == FontStyles.Italic ? " Italic" : string.Empty)
                + (fontFile.Typeface.Weight == FontWeights.Bold ? " Bold" : string.Empty);
        }
    }

    /// <summary>
    /// Represents an <see cref="IFontFile"/> for a given <see cref="Text.Common.GlyphTypeface"/>.
    /// </summary>
    internal sealed class CommonFontFile : IFontFile
    {
        public Text.Common.Typeface Typeface { get; }

        public Text.Common.GlyphTypeface GlyphTypeface { get; }

        internal CommonFontFile(Text.Common.Typeface typeface, Text.Common.GlyphTypeface glyphTypeface)
        {
            Typeface = typeface;
            GlyphTypeface = glyphTypeface;
        }
    }
}
