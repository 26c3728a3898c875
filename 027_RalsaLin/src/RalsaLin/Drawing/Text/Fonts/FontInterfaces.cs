// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text.Fonts
{
    internal interface IGlyphMetricsProvider
    {
        int this[int glyphIndex] { get; }
    }

    internal interface ICharacterToGlyphProvider
    {
        bool TryGet(int codePoint, out int glyphIndex);

        IDictionary<int, ushort> Map { get; }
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
