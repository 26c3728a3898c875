/*
 * Free text annotation intents, paired with the PDF names FreeText, FreeTextCallout and
 * FreeTextTypeWriter; Unknown has a null name.
 */
namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfMarkupAnnotationIntent
    {
        [PdfEnumName(null)]
        Unknown,
        [PdfEnumName("FreeText")]
        TextBox,
        [PdfEnumName("FreeTextCallout")]
        TextCallout,
        [PdfEnumName("FreeTextTypeWriter")]
        TextComment
    }
}
