// Written from its callers in this library (no copy of it stands in the sources).
namespace RalsaLin.Pdf.Objects.IO
{
    /// <summary>The fault in a PDF file that an exception reports.</summary>
    internal enum PdfExceptionType
    {
        SubsectionOverlap,
    }
}
