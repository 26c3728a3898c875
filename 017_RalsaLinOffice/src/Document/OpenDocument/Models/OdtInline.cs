/*
 * Immutable pairing of a text string with an Inline, both set once.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtInline
	{
		public OdtInline(string text, Inline inline)
		{
			Text = text;
			Inline = inline;
		}

		public string Text { get; }
		public Inline Inline { get; }
	}
}
