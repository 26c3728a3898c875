/*
 * Pairs a date format string with the culture used for it.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtNumberDateStyle
	{
		public string Format { get; set; }
		public System.Globalization.CultureInfo Language { get; set; }
	}
}
