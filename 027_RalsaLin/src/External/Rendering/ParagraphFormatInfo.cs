// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering
{
    internal sealed class ParagraphFormatInfo : FormatInfo
    {
    }

    internal struct LineInfo
    {
    }

    internal struct VerticalLineInfo
    {
    }

    internal sealed class TabOffset
    {
    }
}
