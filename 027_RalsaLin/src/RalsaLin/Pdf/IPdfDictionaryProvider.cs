/*
 * An object backed by a PdfDictionary, with a flag for creating a stream dictionary.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal interface IPdfDictionaryProvider
    {
        PdfDictionary Dictionary { get; set; }
        bool CreateStreamDictionary { get; }
    }
}
