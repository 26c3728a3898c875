using System;
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Common;

namespace RalsaLin.Drawing.Legacy
{
    internal interface IFontFile
    {
        Typeface Typeface { get; }
        GlyphTypeface GlyphTypeface { get; }
    }

    /// <summary>
    /// The metrics of a font in its design units (UnitsPerEm to the em) that the legacy text
    /// output reads, and the glyph lookups a font program answers.
    /// </summary>
    internal abstract class FontDescriptor
    {
        public string FontName { get; protected set; }
        public float ItalicAngle { get; protected set; }
        public int XMin { get; protected set; }
        public int YMin { get; protected set; }
        public int XMax { get; protected set; }
        public int YMax { get; protected set; }
        public int UnderlinePosition { get; protected set; }
        public int UnderlineThickness { get; protected set; }
        public int StrikeoutPosition { get; protected set; }
        public int StrikeoutSize { get; protected set; }
        public int UnitsPerEm { get; protected set; }
        public int Ascender { get; protected set; }
        public int Descender { get; protected set; }
        public int Leading { get; protected set; }
        public int CapHeight { get; protected set; }
        public int XHeight { get; protected set; }

        public abstract int CharCodeToGlyphIndex(int value);

        public abstract int GlyphIndexToWidth(int glyphIndex);

        public abstract byte[] CreateFontSubSet(ICollection<int> glyphs, bool cidFont);
    }
}
