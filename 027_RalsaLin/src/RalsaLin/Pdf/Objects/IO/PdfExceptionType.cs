namespace RalsaLin.Pdf.Objects.IO
{
    /// <summary>The fault in a PDF file that an exception reports.</summary>
    internal enum PdfExceptionType
    {
        SubsectionOverlap,
    }
}
