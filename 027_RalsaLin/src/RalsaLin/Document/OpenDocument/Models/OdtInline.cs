/*
 * Read-only pairing of a text string with the inline built for it.
 */
namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtInline
	{
		public string Text { get; }
		public Inline Inline { get; }

		public OdtInline(string text, Inline inline)
		{
			this.Text = text;
			this.Inline = inline;
		}
	}
}
