/*
 * Immutable vertical metrics of one CID: the height and the vertical-origin offset.
 */
namespace RalsaLin.Office.Pdf.Content.Text
{
	internal readonly struct PdfCIDFontHeight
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
