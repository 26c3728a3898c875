/*
 * Appearance over PdfUknownAnnotation's own dictionary; UpdateCore has an empty body.
 */
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfUnknownAppearance : PdfAppearance
	{
		internal PdfUnknownAppearance(
			PdfAnnotation annotation)
			: base(annotation.Dictionary)
		{ }

		private protected override void UpdateCore()
		{ }
	}
}
