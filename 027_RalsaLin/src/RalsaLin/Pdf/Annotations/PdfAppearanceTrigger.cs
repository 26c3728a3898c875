/*
 * Which appearance an annotation shows: normal, on rollover, or while pressed down.
 */
namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfAppearanceTrigger
    {
        Normal,
        Rollover,
        Down
    }
}
