/*
 * Exposes a PdfDocument through a read-only property.
 */
namespace RalsaLin.Pdf
{
    internal interface IPdfDocumentProvider
    {
        PdfDocument Document { get; }
    }
}
