using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text.Fonts
{
    /// <summary>A metric of each glyph (advance, bearing...), in font units, read by glyph index.</summary>
    internal interface IGlyphMetricsProvider
    {
        int this[int glyphIndex] { get; }
    }

    /// <summary>A font's map from Unicode code points to glyph indexes (the cmap subtable data implements it).</summary>
    internal interface ICharacterToGlyphProvider : IEnumerable<KeyValuePair<int, int>>
    {
        int Count { get; }

        IDictionary<int, ushort> Map { get; }

        bool TryGet(int codePoint, out int glyphIndex);
    }

    internal interface IFontDescriptor
    {
        bool IsSymbolic { get; }
        string PostScriptName { get; }
        string FontFamilyName { get; }
        int Weight { get; }
        int Stretch { get; }
        bool Italic { get; }
        double Ascent { get; }
        double Descent { get; }
    }
}
