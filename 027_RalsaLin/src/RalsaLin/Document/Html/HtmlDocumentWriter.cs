/*
 * Drives the conversion of a whole DocumentModel to HTML through one HtmlBlockWriter that is
 * shared by every part of the output. The constructor works out the paragraph budget and may set
 * up a trial header. WriteDocument writes the header, then each section after applying its note
 * numbering, then the footnotes and endnotes held in the shared NoteRenderingContext, and finally
 * the footer. Header and footer blocks are written with the paragraph budget ignored, while
 * sections and notes use it up.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Document.Tables;
using System.IO;
using RalsaLin.Document.Rendering;

namespace RalsaLin.Document.Html
{
    // <summary>
    // Serves to write the document to HTML.
    // </summary>
    internal class HtmlDocumentWriter
    {
        private readonly XWriter writer;
        private readonly DocumentModel document;
        private readonly HtmlSaveOptions options;
        private readonly HtmlBlockWriter blockWriter;
        private readonly NoteRenderingContext noteContext;
        /// <summary>
        /// Set only by CreateTrialHeader; when present it replaces the document's own header.
        /// </summary>
        private HeaderFooter trialHeader;

        public HtmlDocumentWriter(XWriter writer, System.Func<HtmlPictureItem, string> getPictureSrcPath, DocumentModel document, HtmlSaveOptions options, Dictionary<Stream, HtmlPictureItem> imageCache, bool exportPictures, bool embedPictures)
        {
            this.writer = writer;
            this.document = document;
            this.options = options;

            int paragraphCounter;
            // The budget is derived from three document values, and it becomes 20 when the
            // consistency check below fails.
            paragraphCounter = paragraphCounter = document.HashFactorA - document.HashFactorB - 130;
            if (document.HashFactorC != document.HashFactorA * 47 + document.HashFactorB * 59)
                paragraphCounter = 20;

            // A negative value means no limit; otherwise the paragraph count check may change the
            // budget or stop the conversion.
            if (paragraphCounter < 0)
                paragraphCounter = int.MaxValue;
            else
                paragraphCounter = CheckLicenceForFreeUsers(paragraphCounter);

            // The note context is created before the block writer because the block writer
            // receives it and fills it during section writing.
            this.noteContext = new NoteRenderingContext();
            blockWriter = new HtmlBlockWriter(writer, getPictureSrcPath, document, options, imageCache, paragraphCounter, exportPictures, embedPictures, noteContext);
        }
       
        public void WriteDocument()
        {
            // Notes are written after all sections so that every note met in the body is already
            // held in the context, and the footer comes last.
            WriteDocumentHeader();
            foreach (Section section in document.Sections)
            {
                // Note settings are applied before each section so its counters are ready when its
                // notes are met.
                SetNoteSettings(section);
                WriteSection(section);
            }

            WriteNotes();
            WriteDocumentFooter();
        }

        private void WriteDocumentHeader()
        {
            // The trial header is written without a header element and takes the place of the
            // default header.
            if (trialHeader != null)
            {
                blockWriter.WriteBlocks(trialHeader.Blocks, false, true);
                return;
            }
            
            BlockCollection blocks = GetHeaderBlocks();
            if (blocks != null)
            {
                writer.WriteStartElement("header");
                blockWriter.WriteBlocks(blocks, false, true);
                writer.WriteEndElement();
            }
        }

        private BlockCollection GetHeaderBlocks()
        {
            // Only the first section's default header is used.
            if (document.Sections.Count > 0 && document.Sections[0].HeadersFooters.Count > 0 &&
                document.Sections[0].HeadersFooters[HeaderFooterType.HeaderDefault] != null)
                return document.Sections[0].HeadersFooters[HeaderFooterType.HeaderDefault].Blocks;
            return null;
        }

        private void WriteDocumentFooter()
        {
            BlockCollection blocks = GetFooterBlocks();
            if (blocks != null)
            {
                writer.WriteStartElement("footer");
                blockWriter.WriteBlocks(blocks, false, true);
                writer.WriteEndElement();
            }
        }

        private BlockCollection GetFooterBlocks()
        {
            // The footer comes from the last section; the null-conditional operators give null
            // when there are no sections or no default footer.
            return document.Sections.LastOrDefault()?.HeadersFooters[HeaderFooterType.FooterDefault]?.Blocks;
        }

        #region Write section

        private void WriteSection(Section section)
        {
            writer.WriteStartElement(options.UseSemanticElements ? "section" : "div");
            blockWriter.WriteBlocks(section.Blocks);
            writer.WriteEndElement();
        }

        #endregion

        #region Write notes

        /// <summary>
        /// The first section always starts both counters at their StartAt values. Later sections
        /// reset a counter only when its numbering restarts each section; otherwise the count
        /// carries on from the previous section.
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

            // Footnotes and endnotes share one aside or div, each group preceded by its own raw
            // rule line.
            writer.WriteStartElement(options.UseSemanticElements ? "aside" : "div");
            
            if (noteContext.HasFootnotes)
            {
                writer.WriteRaw("<hr align=\"left\" size=\"1\" width=\"33%\">");
                
                foreach (var item in noteContext.Footnotes)
                {
                    // The stored mark is set before each note's blocks are written so that the
                    // note's content can show it.
                    noteContext.CurrentNoteMark = item.Value;
                    blockWriter.WriteBlocks(item.Key.Blocks);
                }
            }
            
            if (noteContext.HasEndnotes)
            {
                writer.WriteRaw("<hr align=\"left\" size=\"1\" width=\"33%\">");
                foreach (var item in noteContext.Endnotes)
                {
                    noteContext.CurrentNoteMark = item.Value;
                    blockWriter.WriteBlocks(item.Key.Blocks);
                }
            }

            writer.WriteEndElement();
        }

        #endregion

        #region Free version

        /// <summary>
        /// Counts every paragraph in the document, nested ones included. As soon as the count
        /// exceeds the budget, the handler's answer decides the outcome. Stop keeps the budget, so
        /// output is cut off. ContinueAsTrial builds the trial header and lifts the limit. Any
        /// other answer throws. A document within the budget gets the budget back unchanged.
        /// </summary>
        private int CheckLicenceForFreeUsers(int paragraphCounter)
        {
            int i = 0;
            foreach (Element e in document.GetChildElements(true, ElementType.Paragraph))
            {
                i++;
                if (i > paragraphCounter)
                {
                    FreeLimitReachedAction action = ComponentInfo.OnLimitReached(document);
                    if (action == FreeLimitReachedAction.Stop)
                        break;
                    if (action == FreeLimitReachedAction.ContinueAsTrial)
                    {
                        CreateTrialHeader();
                        break;
                    }
                    throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                }
            }

            if (trialHeader != null)
                return int.MaxValue;

            return paragraphCounter;
        }

        /// <summary>
        /// Builds one centered paragraph of formatted runs, two hyperlinks and a line break, and
        /// stores it in trialHeader as a default header.
        /// </summary>
        private void CreateTrialHeader()
        {
            CharacterFormat style1 = new CharacterFormat { Bold = true, FontColor = Color.Red, Size = 12 };
            CharacterFormat style2 = new CharacterFormat { FontColor = new Color(0, 0, 255), UnderlineStyle = UnderlineType.Single, Size = 12 };

            Paragraph trialParagraph = new Paragraph(document,
                    new Run(document, "This document was created using a ") { CharacterFormat = style1 },
                    new Hyperlink(document, "http://www.vendor.example/document/free-version",
                        new Run(document, "Free version") { CharacterFormat = style2 }),
                    new Run(document, " of RalsaLin.Document component.") { CharacterFormat = style1.Clone() },
                    new SpecialCharacter(document, SpecialCharacterType.LineBreak),
                    new Run(document, "To remove this message ") { CharacterFormat = style1.Clone() },
                    new Hyperlink(document, "http://www.vendor.example/document/pricelist",
                        new Run(document, "purchase Professional version") { CharacterFormat = style2.Clone() }),
                    new Run(document, ".") { CharacterFormat = style1.Clone() })
                {
                    ParagraphFormat = new ParagraphFormat { Alignment = HorizontalAlignment.Center }
                };
            trialHeader = new HeaderFooter(document, HeaderFooterType.HeaderDefault, trialParagraph);
        }

        #endregion
    }
}
