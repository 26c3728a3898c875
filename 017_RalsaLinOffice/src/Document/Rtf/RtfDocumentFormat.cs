/*
 * Holds page color, margins, paper size and hyphenation settings for an RTF document.
 */
using System.Drawing;

namespace RalsaLin.Office.Document.Rtf
{
	internal sealed class RtfDocumentFormat
	{
		public Color PageColor { get; set; }
		/// <summary>
		/// Get-only, so callers edit this instance rather than replace it.
		/// </summary>
		public PageMargins PageMargins { get; } = new PageMargins();
		public double PaperWidth { get; set; } = 612;
		public double PaperHeight { get; set; } = 792;
		public HyphenationOptions HyphenationOptions { get; } = new HyphenationOptions();
	}
}
