// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Legacy
{
    internal interface IFontFile
    {
        Typeface Typeface { get; }
        GlyphTypeface GlyphTypeface { get; }
    }

    internal sealed class FontDescriptor
    {
    }
}
