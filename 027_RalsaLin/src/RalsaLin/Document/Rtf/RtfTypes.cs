// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Rtf
{
    internal sealed class RtfFormatContext
    {
    }

    internal sealed class RtfFontDefinition
    {
    }

    internal sealed class RtfShapeProperties
    {
    }

    internal sealed class RtfPreservedInlineContent
    {
    }

    internal sealed class RtfInlineReadContext
    {
    }
}
