/*
 * Writes a whole document model as HTML in a fixed order: an optional header from the first
 * section's default header, each section as a section or div element, the collected footnotes and
 * endnotes, then a footer from the last section's default footer. The constructor works out the
 * paragraph budget handed to HtmlBlockWriter from the document's hash factors and a paragraph
 * count check that can call ComponentInfo.OnLimitReached. That check can also build a trial header
 * that replaces the normal header. Note numbering lives in a NoteRenderingContext shared with the
 * block writer: SetNoteSettings runs before each section, and WriteNotes runs after all sections,
 * reading whatever notes the context holds by then.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.Html
{
    internal class HtmlDocumentWriter
    {
        private readonly XWriter writer;
        private readonly DocumentModel document;
        private readonly HtmlSaveOptions options;
        private readonly HtmlBlockWriter blockWriter;
        private readonly NoteRenderingContext noteContext;

        /// <summary>
        /// Set only by CreateTrialHeader; when present, WriteDocumentHeader writes it in place of
        /// the document header and without a header element.
        /// </summary>
        private HeaderFooter trialHeader;

        public HtmlDocumentWriter(XWriter writer, Func<HtmlPictureItem, string> getPictureSrcPath, DocumentModel document, HtmlSaveOptions options,
            Dictionary<Stream, HtmlPictureItem> imageCache, bool exportPictures, bool embedPictures)
        {
            this.writer = writer;
            this.document = document;
            this.options = options;

            // For example, A = 200 and B = 50 give 200 - 50 - 130 = 20, kept only if C equals
            // 200*47 + 50*59 = 12350; otherwise the budget becomes 20. A negative result means no
            // limit (int.MaxValue), while 0 or more goes through the paragraph count check.
            var paragraphCounter = (document.HashFactorA - document.HashFactorB - 130);
            if (document.HashFactorC != document.HashFactorA * 47 + document.HashFactorB * 59)
                paragraphCounter = 20;
            if (paragraphCounter < 0)
                paragraphCounter = int.MaxValue;
            else
                paragraphCounter = CheckLicenceForFreeUsers(paragraphCounter);

            noteContext = new NoteRenderingContext();

            blockWriter = new HtmlBlockWriter(writer, getPictureSrcPath, document, options, imageCache, paragraphCounter, exportPictures,
                embedPictures, noteContext);
        }

        public void WriteDocument()
        {
            // Header, sections, notes, footer: the notes must follow the sections because writing
            // the sections fills the note context.
            WriteDocumentHeader();

            foreach (var section in document.Sections)
            {
                SetNoteSettings(section);

                WriteSection(section);
            }

            WriteNotes();

            WriteDocumentFooter();
        }

        private void WriteDocumentHeader()
        {
            // Header content is written with ignoreParagraphCount, so it never uses up or stops at
            // the budget.
            if (trialHeader != null)
                blockWriter.WriteBlocks(trialHeader.Blocks, ignoreSpaceAfter: false, ignoreParagraphCount: true);
            else
            {
                BlockCollection headerBlocks;
                if ((headerBlocks = GetHeaderBlocks()) != null)
                {
                    writer.WriteStartElement("header");

                    blockWriter.WriteBlocks(headerBlocks, ignoreSpaceAfter: false, ignoreParagraphCount: true);

                    writer.WriteEndElement();
                }
            }
        }

        private BlockCollection GetHeaderBlocks()
        {
            // Only the first section's default header is used; null when there are no sections or
            // that header is missing.
            if (document.Sections.Count > 0 && document.Sections[0].HeadersFooters.Count > 0 && document.Sections[0].HeadersFooters[HeaderFooterType.HeaderDefault] != null)
                return document.Sections[0].HeadersFooters[HeaderFooterType.HeaderDefault].Blocks;
            return null;
        }

        private void WriteDocumentFooter()
        {
            BlockCollection footerBlocks;
            if ((footerBlocks = GetFooterBlocks()) != null)
            {
                writer.WriteStartElement("footer");

                blockWriter.WriteBlocks(footerBlocks, ignoreSpaceAfter: false, ignoreParagraphCount: true);

                writer.WriteEndElement();
            }
        }

        private BlockCollection GetFooterBlocks()
        {
            // Null-conditionals give null when there are no sections or the last section has no
            // default footer.
            return document.Sections.LastOrDefault()?.HeadersFooters[HeaderFooterType.FooterDefault]?.Blocks;
        }

        private void WriteSection(Section section)
        {
            writer.WriteStartElement(options.UseSemanticElements ? "section" : "div");

            // Default flags, so body paragraphs are the ones counted against the budget.
            blockWriter.WriteBlocks(section.Blocks);

            writer.WriteEndElement(); // section, div
        }

        /// <summary>
        /// The first section in its collection always starts both counters at their StartAt values.
        /// Later sections reset a counter only when its numbering restarts each section; otherwise
        /// numbering continues from the previous section.
        /// </summary>
        private void SetNoteSettings(Section section)
        {
            noteContext.CurrentFootnoteSettings = section.FootnoteSettings;
            noteContext.CurrentEndnoteSettings = section.EndnoteSettings;

            if (section.ParentCollection.IndexOf(section) == 0)
            {
                noteContext.FootnoteCounter = noteContext.CurrentFootnoteSettings.StartAt;
                noteContext.EndnoteCounter = noteContext.CurrentEndnoteSettings.StartAt;
            }
            else
            {
                if (noteContext.CurrentFootnoteSettings.Numbering == NoteNumbering.RestartEachSection)
                    noteContext.FootnoteCounter = noteContext.CurrentFootnoteSettings.StartAt;
                if (noteContext.CurrentEndnoteSettings.Numbering == NoteNumbering.RestartEachSection)
                    noteContext.EndnoteCounter = noteContext.CurrentEndnoteSettings.StartAt;
            }
        }

        private void WriteNotes()
        {
            if (!noteContext.HasFootnotes && !noteContext.HasEndnotes)
                return;
            
            writer.WriteStartElement(options.UseSemanticElements ? "aside" : "div");

            if (noteContext.HasFootnotes)
            {
                // Footnotes and endnotes each get a raw horizontal rule before them, inside one
                // aside or div.
                writer.WriteRaw("<hr align=\"left\" size=\"1\" width=\"33%\">");

                foreach (var footnote in noteContext.Footnotes)
                {
                    // The mark is set before the note's blocks are written so the inline writer
                    // can read it; note paragraphs also use the budget.
                    noteContext.CurrentNoteMark = footnote.Value;
                    blockWriter.WriteBlocks(footnote.Key.Blocks);
                }
            }

            if (noteContext.HasEndnotes)
            {
                writer.WriteRaw("<hr align=\"left\" size=\"1\" width=\"33%\">");

                foreach (var endnote in noteContext.Endnotes)
                {
                    noteContext.CurrentNoteMark = endnote.Value;
                    blockWriter.WriteBlocks(endnote.Key.Blocks);
                }
            }

            writer.WriteEndElement(); // div, aside
        }

        /// <summary>
        /// Counts every paragraph in the document. Once the count passes the budget, it asks
        /// ComponentInfo.OnLimitReached: Stop keeps the budget, so output is cut short;
        /// ContinueAsTrial builds the trial header and lifts the limit; any other result throws
        /// FreeLimitReachedException. A document within the budget keeps it unchanged.
        /// </summary>
        private int CheckLicenceForFreeUsers(int paragraphCounter)
        {
            var i = 0;

            foreach (var paragraph in document.GetChildElements(true, ElementType.Paragraph))
            {
                if (++i > paragraphCounter)
                {
                    var freeLimitReachedAction = ComponentInfo.OnLimitReached(document);
                    if (freeLimitReachedAction == FreeLimitReachedAction.Stop)
                        break;
                    if (freeLimitReachedAction == FreeLimitReachedAction.ContinueAsTrial)
                    {
                        CreateTrialHeader();
                        break;
                    }

                    throw new FreeLimitReachedException(
                        "Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                }
            }

            // A created trial header means no paragraph limit.
            return trialHeader == null ? paragraphCounter : int.MaxValue;
        }

        /// <summary>
        /// Builds one centered paragraph of bold red 12-point runs, a line break and two blue
        /// underlined hyperlink runs, and wraps it as a default header. Later runs get clones of
        /// the two formats instead of sharing the same instances.
        /// </summary>
        private void CreateTrialHeader()
        {
            var characterFormat = new CharacterFormat { Bold = true, FontColor = Color.Red, Size = 12 };
            var characterFormat2 = new CharacterFormat { FontColor = new Color(0, 0, 255), UnderlineStyle = UnderlineType.Single, Size = 12 };

            var headerParagraph = new Paragraph(document,
                new Run(document, "Thi" + "s docum" + "ent was cr" + "eated using a ") { CharacterFormat = characterFormat },
                new Hyperlink(document, "http://www.vendor.example/document/free-version",
                    new Run(document, "Fre" + "e ver" + "sion") { CharacterFormat = characterFormat2 }),
                new Run(document, "" + " of GemBox.Document compo" + "nent.") { CharacterFormat = characterFormat.Clone() },
                new SpecialCharacter(document, SpecialCharacterType.LineBreak),
                new Run(document, "To remo" + "ve this mes" + "sage ") { CharacterFormat = characterFormat.Clone() },
                new Hyperlink(document, "http://www.vendor.example/document/pricelist",
                    new Run(document, "purc" + "hase Profes" + "sional ver" + "sion") { CharacterFormat = characterFormat2.Clone() }),
                new Run(document, "" + ".") { CharacterFormat = characterFormat.Clone() })
            {ParagraphFormat = new ParagraphFormat {Alignment = HorizontalAlignment.Center}};

            trialHeader = new HeaderFooter(document, HeaderFooterType.HeaderDefault, headerParagraph);
        }
    }
}
