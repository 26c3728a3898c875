// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering
{
    internal sealed class FormattedDocument
    {
    }

    internal sealed class PageInfo
    {
    }

    internal sealed class FormattedHeaderFooter
    {
    }
}
