/*
 * Holds one CID's vertical metrics: its vertical displacement and its vertical origin offset.
 */
namespace RalsaLin.Pdf.Content.Text
{
    internal struct PdfCIDFontHeight
    {
        public double Height { get; }

        public PdfPoint OriginOffset { get; }

        public PdfCIDFontHeight(double height, PdfPoint originOffset)
        {
            Height = height;
            OriginOffset = originOffset;
        }
    }
}
