/*
 * When an icon is scaled to fit, paired with the PDF names A, B, S and N.
 */
namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfScaleCondition
    {
        [PdfEnumName("A")]
        Always,
        [PdfEnumName("B")]
        ContentTooBig,
        [PdfEnumName("S")]
        ContentTooSmall,
        [PdfEnumName("N")]
        Never,
        IfBigger
    }
}
