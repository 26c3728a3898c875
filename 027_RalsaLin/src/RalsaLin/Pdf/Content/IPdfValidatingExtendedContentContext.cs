/*
 * Exposes a read-only text transform matrix.
 */
namespace RalsaLin.Pdf.Content
{
    internal interface IPdfValidatingExtendedContentContext
    {
        PdfMatrix TextTransform { get; }
    }
}
