/*
 * Gives TextComment, value 3, the second spelling FreeTextTypewriter, with a lowercase w.
 */
namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfMarkupAnnotationIntentAdobe
    {
        [PdfEnumName("FreeTextTypewriter")]
        TextComment = (int)PdfMarkupAnnotationIntent.TextComment
    }
}
