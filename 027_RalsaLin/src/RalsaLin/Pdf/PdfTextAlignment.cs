/*
 * Horizontal text alignment: left, right, centre or justified.
 */
namespace RalsaLin.Pdf
{
    internal enum PdfTextAlignment
    {
        Left,
        Right,
        Center,
        Justify
    }
}
