/*
 * Line numbering settings: increment, offset and per-page restart flag.
 */
namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtLineNumbering
	{
		public int TextIncrement { get; set; }
		public double TextOffset { get; set; }
		public bool TextRestartOnPage { get; set; }
	}
}
