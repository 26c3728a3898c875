/*
 * Kinds of content element, numbered 0 to 6 in declaration order.
 */
namespace RalsaLin.Pdf.Content
{
    internal enum PdfContentElementType
    {
        Text,
        Path,
        Image,
        Form,
        Shading,
        Group,
        Mark
    }
}
