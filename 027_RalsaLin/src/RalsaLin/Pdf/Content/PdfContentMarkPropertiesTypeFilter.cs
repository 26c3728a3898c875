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
