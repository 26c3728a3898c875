/*
 * Builds a DocumentModel from a PdfDocument in three passes that must run in this order. ReadPages
 * gives each page an empty paragraph placed in a section sized like the page; FillPages fills each
 * paragraph from its page's underlines, text and drawings, collecting embedded fonts into a
 * dictionary shared across pages; StoreFonts then copies those fonts into the document. The static
 * Read runs all passes on a new director and returns the model.
 */
using System.Collections.Generic;
using RalsaLin.Pdf;

namespace RalsaLin.Document.Pdf
{
    class PdfReadDirector
    {
        public PdfReadDirector(PdfDocument pdfDocument)
        {
            _pdfDocument = pdfDocument;
            _document = new DocumentModel();
            _embeddedFonts = new Dictionary<string, FontInfo>();
        }
        public static DocumentModel Read(PdfDocument pdfDocument)
        {
            var director = new PdfReadDirector(pdfDocument);
            director.Read();
            return director._document;
        }
        public void Read()
        {
            ReadPages();
            FillPages();
            StoreFonts();
        }

        /// <summary>
        /// Consecutive pages of equal size share a section, each later one getting a page break
        /// before its paragraph. Example: sizes A, A, B, A give three sections (A with two
        /// paragraphs, then B, then A), since a page is only compared with the latest section.
        /// </summary>
        private void ReadPages()
        {
            Section section = null;
            foreach (PdfPage page in _pdfDocument.Pages)
            {
                var paragraph = new Paragraph(_document);
                if (section == null || !CanSectionContinue(section, page))
                {
                    // Create a new section.
                    section = CreateSection(page);
                }
                else
                {
                    // The page likely follows page fitting to content. No need for a separate section, just add a page break before.
                    paragraph.ParagraphFormat.PageBreakBefore = true;
                }
                section.Blocks.Add(paragraph);
                _pageParagraphs[page] = paragraph;
            }
        }

        private static bool CanSectionContinue(Section section, PdfPage page)
        {
            // Width and height must match exactly; any difference starts a new section.
            return section.PageSetup.PageWidth == page.Size.Width && section.PageSetup.PageHeight == page.Size.Height;
        }

        private Section CreateSection(PdfPage page)
        {
            var section = new Section(_document);
            _document.Sections.Add(section);
            section.PageSetup.SectionStart = SectionStart.NewPage;
            // Margins are zeroed and the size is copied from the page, so the section's page area
            // matches the PDF page.
            section.PageSetup.PageMargins = new PageMargins { Top = 0, Right = 0, Bottom = 0, Left = 0 };
            section.PageSetup.PageWidth = page.Size.Width;
            section.PageSetup.PageHeight = page.Size.Height;
            return section;
        }

        private void FillPages()
        {
            foreach (var pageInfo in _pageParagraphs)
            {
                // Underlines are read first so the text reader can consult drawingReader; the
                // drawing content is added to the paragraph after the text.
                var drawingReader = new PdfPageDrawingReader(pageInfo.Key, pageInfo.Value);
                drawingReader.ReadUnderlines();
                PdfPageTextReader.Read(pageInfo.Key, pageInfo.Value, _embeddedFonts, drawingReader);
                drawingReader.ReadIntoParagraph();
            }
        }

        private void StoreFonts()
        {
            foreach (var fontInfo in _embeddedFonts)
            {
                _document.EmbeddedFonts.Add(fontInfo.Value);
            }
        }

        private readonly PdfDocument _pdfDocument;
        private readonly DocumentModel _document;
        /// <summary>
        /// Shared by the text readers of all pages and keyed by string, so each key yields one
        /// stored font.
        /// </summary>
        private readonly IDictionary<string, FontInfo> _embeddedFonts;
        private readonly IDictionary<PdfPage, Paragraph> _pageParagraphs = new Dictionary<PdfPage, Paragraph>();
    }
}
