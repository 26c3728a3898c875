/*
 * Where a caption sits relative to an icon, or text or icon alone, or centred.
 */
namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfTextPlacement
    {
        TextOnly,
        IconOnly,
        TextBelowIcon,
        TextAboveIcon,
        TextRightOfIcon,
        TextLeftOfIcon,
        TextOverIcon,
        Center
    }
}
