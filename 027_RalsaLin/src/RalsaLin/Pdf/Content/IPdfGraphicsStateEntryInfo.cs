/*
 * Describes one graphics-state dictionary entry. It moves a value from a PdfGraphicsState into a
 * format-data provider and reads and writes it on a PdfContentFormat. It compares values through
 * comparer-shaped Equals and GetHashCode, where equal values must hash alike.
 */
using RalsaLin.Pdf.Objects;
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
    internal interface IPdfGraphicsStateEntryInfo
    {
        PdfDictionaryEntryInfo EntryInfo { get; }

        void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state);

        PdfBasicObject GetFormatValue(PdfContentFormat format);
        void SetFormatValue(PdfContentFormat format, PdfBasicObject value);

        bool Equals(PdfBasicObject x, PdfBasicObject y);
        int GetHashCode(PdfBasicObject obj);
    }
}
