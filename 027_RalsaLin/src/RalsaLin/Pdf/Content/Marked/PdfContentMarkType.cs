/*
 * Start, End and Point take 0, 1 and 2, so a default value reads as Start.
 */
namespace RalsaLin.Pdf.Content.Marked
{
    internal enum PdfContentMarkType
    {
        Start,
        End,
        Point
    }
}
