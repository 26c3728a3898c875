/*
 * Pairs a date format string with the culture used for it.
 */
using System.Globalization;

namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtNumberDateStyle
	{
		public string Format { get; set; }
		public CultureInfo Language { get; set; }
	}
}
