/*
 * Whether a PDF cross-reference is written as a classic table or as a stream.
 */
namespace RalsaLin.Pdf
{
    internal enum PdfCrossReferenceType
    {
        Table,
        Stream
    }
}
