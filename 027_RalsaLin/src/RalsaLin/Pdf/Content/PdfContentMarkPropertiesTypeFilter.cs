// Written from its callers in this library (no copy of it stands in the sources).
using System;

namespace RalsaLin.Pdf.Content
{
    /// <summary>Which forms of a marked-content properties operand are accepted.</summary>
    [Flags]
    internal enum PdfContentMarkPropertiesTypeFilter
    {
        Name = 1,
        Dictionary = 2,
        Both = Name | Dictionary,
    }
}
