/*
 * Holds note settings as raw strings: citation styles, footnote position, note class, number
 * format and numbering start. None of them are parsed here.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtNotesConfiguration
	{
		public string CitationBodyStyleName { get; set; }
		public string CitationStyleName { get; set; }
		public string FootnotesPosition { get; set; }
		public string NoteClass { get; set; }

		public string NumFormat { get; set; }

		public string StartNumberingAt { get; set; }
		public string StartValue { get; set; }
	}
}
