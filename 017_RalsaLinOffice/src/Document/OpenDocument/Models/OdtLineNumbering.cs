/*
 * Holds line numbering settings: increment, offset and a restart-per-page flag.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtLineNumbering
	{
		public int TextIncrement { get; set; }
		public double TextOffset { get; set; }
		public bool TextRestartOnPage { get; set; }
	}
}
