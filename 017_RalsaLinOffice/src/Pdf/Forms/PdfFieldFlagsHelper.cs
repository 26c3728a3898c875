/*
 * Bit helpers for field flags: `Has` is true only when every bit of value is set (always for 0),
 * and `Set` clears or sets the given bits.
 */
namespace RalsaLin.Office.Pdf.Forms
{
	internal static class PdfFieldFlagsHelper
	{
		public static bool Has(this PdfFieldFlags field, PdfFieldFlags value) => (field & value) == value;

		public static PdfFieldFlags Set(this PdfFieldFlags field, PdfFieldFlags flags, bool value)
		{
			if (!value)
				return field & ~flags;
			return field | flags;
		}
	}
}
