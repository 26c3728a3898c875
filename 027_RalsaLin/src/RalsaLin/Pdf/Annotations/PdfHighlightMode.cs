/*
 * Annotation highlight modes, each paired with the one-letter PDF name N, I, O, P or T.
 */
namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfHighlightMode
    {
        [PdfEnumName(null)]
        Unknown,
        [PdfEnumName("N")]
        None,
        [PdfEnumName("I")]
        Invert,
        [PdfEnumName("O")]
        Outline,
        [PdfEnumName("P")]
        Push,
        [PdfEnumName("T")]
        Toggle
    }
}
