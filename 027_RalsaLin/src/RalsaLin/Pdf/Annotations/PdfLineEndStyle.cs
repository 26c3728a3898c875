/*
 * Line ending styles; Open, Closed, their reverses and Round take the PDF names OpenArrow,
 * ClosedArrow, ROpenArrow, RClosedArrow and Circle, and Unknown a null name.
 */
namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfLineEndStyle
    {
        [PdfEnumName(null)]
        Unknown,
        None,
        [PdfEnumName("OpenArrow")]
        Open,
        [PdfEnumName("ClosedArrow")]
        Closed,
        [PdfEnumName("ROpenArrow")]
        OpenReverse,
        [PdfEnumName("RClosedArrow")]
        ClosedReverse,
        Butt,
        Diamond,
        [PdfEnumName("Circle")]
        Round,
        Square,
        Slash
    }
}
