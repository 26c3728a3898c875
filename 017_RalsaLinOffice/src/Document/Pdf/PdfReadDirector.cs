/*
 * Turns a PdfDocument into a DocumentModel in three ordered passes. ReadPages gives each page an
 * empty paragraph and groups consecutive pages of the same size into one zero-margin section.
 * FillPages reads each page's drawings and text into that paragraph and collects embedded fonts
 * along the way. StoreFonts then copies those fonts into the document. The static Read runs all
 * three passes and returns the result.
 */
using System.Collections.Generic;
using RalsaLin.Office.Pdf;

namespace RalsaLin.Office.Document.Pdf
{
	internal class PdfReadDirector
	{
		public PdfReadDirector( PdfDocument pdfDocument )
		{
			this.pdfDocument = pdfDocument;
			document = new DocumentModel();
			embeddedFonts = new Dictionary<string, FontInfo>();
		}

		public static DocumentModel Read( PdfDocument pdfDocument )
		{
			PdfReadDirector pdfReadDirector = new PdfReadDirector( pdfDocument );
			pdfReadDirector.Read();
			return pdfReadDirector.document;
		}

		public void Read()
		{
			ReadPages();
			FillPages();
			StoreFonts();
		}

		private void ReadPages()
		{
			Section section = null;
			foreach( PdfPage pdfPage in pdfDocument.Pages )
			{
				var paragraph = new Paragraph( document );

				// For pages sized 612×792, 612×792 and 792×612, the first two share one section,
				// and the second paragraph gets PageBreakBefore. The third page starts a new
				// section.
				if (section == null || !CanSectionContinue(section, pdfPage) )
				{
					section = CreateSection( pdfPage );
				}
				else //Page Shares it with the previous created section
				{
					paragraph.ParagraphFormat.PageBreakBefore = true;
				}

				section.Blocks.Add( paragraph );

				pageParagraphs[ pdfPage ] = paragraph;
			}
		}

		/// <summary>
		/// Width and height are compared exactly with !=, so any difference between two sizes
		/// starts a new section.
		/// </summary>
		private static bool CanSectionContinue( Section section, PdfPage page )
		{
			if( section.PageSetup.PageWidth != page.Size.Width )
				return false;

			if (section.PageSetup.PageHeight != page.Size.Height)
				return false;

			return true;
		}

		private Section CreateSection( PdfPage page )
		{
			var section = new Section( document );
			document.Sections.Add( section );

			section.PageSetup.SectionStart = SectionStart.NewPage;
			section.PageSetup.PageMargins = new PageMargins
			                                {
			                                	Top = 0,
			                                	Right = 0,
			                                	Bottom = 0,
			                                	Left = 0
			                                };
			section.PageSetup.PageWidth = page.Size.Width;
			section.PageSetup.PageHeight = page.Size.Height;
			return section;
		}

		private void FillPages()
		{
			foreach( var pageParagraph in pageParagraphs )
			{
				// Candidate underlines are read before the text reader receives them.
				// ReadIntoParagraph runs only after the page's text has been read.
				var potentialUnderlines = new PdfPageDrawingReader( pageParagraph.Key, pageParagraph.Value );
				potentialUnderlines.ReadUnderlines();

				PdfPageTextReader.Read( pageParagraph.Key, pageParagraph.Value, embeddedFonts, potentialUnderlines );

				potentialUnderlines.ReadIntoParagraph();
			}
		}

		private void StoreFonts()
		{
			// Fonts are keyed by string, so each key contributes one FontInfo.
			foreach( var font in embeddedFonts )
				document.EmbeddedFonts.Add( font.Value );
		}

		private readonly PdfDocument pdfDocument;
		private readonly DocumentModel document;
		private readonly IDictionary<string, FontInfo> embeddedFonts;
		/// <summary>
		/// Filled by ReadPages and consumed by FillPages. It links each page to the paragraph that
		/// holds its content.
		/// </summary>
		private readonly IDictionary<PdfPage, Paragraph> pageParagraphs = new Dictionary<PdfPage, Paragraph>();
	}
}
