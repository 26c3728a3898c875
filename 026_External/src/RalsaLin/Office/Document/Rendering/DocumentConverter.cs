/*
 * Builds the renderer's document object model from the office document model, one section at a
 * time. Convert() is the entry point: it sets the default font and document properties, then
 * converts each section's page setup, headers and body blocks. After that it patches the finished
 * tree: it clears bookmark names for tagged output, attaches the temporary streams, and removes a
 * trailing page break. Paragraphs, shapes and runs go to a ParagraphConverter that is given this
 * converter, while tables are handled here, and floating tables are wrapped in a positioned frame
 * by DocumentConverterHelper. Fonts made during conversion go through one shared flyweight per
 * converter, and a trial document gets a hidden header on the first section this instance
 * converts.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.Images;
using RalsaLin.Office.Document.Paragraphs;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;
using External.Drawing;
using External.Rendering;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.Extensions;
using External.Tables;
using Document = RalsaLin.Office.Document.Document;
using DocumentElements = External.Rendering.DocumentObjectModel.DocumentElements;
using Footer = RalsaLin.Office.Document.Footer;
using Header = RalsaLin.Office.Document.Header;
using HeaderFooter = RalsaLin.Office.Document.HeaderFooter;
using PageBreak = External.Rendering.DocumentObjectModel.PageBreak;
using Section = External.Rendering.DocumentObjectModel.Section;

namespace RalsaLin.Office.Document.Rendering
{
    /// <summary>
    /// Converts a <see cref="DocumentModel"/> to a
    /// <see cref="External.Rendering.DocumentObjectModel.Document"/>.
    /// </summary>
    internal sealed class DocumentConverter
    {
        #region Fields
        /// <summary>
        /// Source model being converted. The trial header code also writes into its HiddenStyle, so
        /// conversion is not read-only on this object.
        /// </summary>
        private readonly DocumentModel doc;
        /// <summary>
        /// Receives this converter in its constructor, so it can reach back into the converter's
        /// state while converting paragraphs, shapes and runs.
        /// </summary>
        private readonly ParagraphConverter paragraphConverter;
        private readonly TypefaceCache typefaceCache;
        /// <summary>
        /// Built once in the constructor from the document's list collection, with this converter
        /// passed in.
        /// </summary>
        private readonly ListItemCollection listItems;
        /// <summary>
        /// Read during Convert for the tagged-PDF switch and for the font fallback resolver used
        /// when building the default font.
        /// </summary>
        internal readonly PaginatorOptions options;
        private bool isUnderToc;
        private int paragraphCounter;
        /// <summary>
        /// Set by CreateTrialHeader and never reset here, so the trial branch of the header
        /// conversion runs for at most one section per converter instance.
        /// </summary>
        private bool isTrialParaWritten;

        // Identical fonts within a text range will only be added to the document once, reducing the resulting
        // pdf file size.
        private readonly SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fonts =
            new SimpleFlyweight<External.Rendering.DocumentObjectModel.Font>();

        private bool decreaseParaCounter;
        // Counts the converted drawings.
        private int drawingCounter;
        #endregion

        #region Constructor/Destructor
        /// <summary>
        /// A static constructor runs once, before the type is first used, and writes static
        /// properties on the renderer's DocumentProperties type. Every renderer document created
        /// afterwards therefore gets the same Producer and Creator, not just the ones made by this
        /// class.
        /// </summary>
        static DocumentConverter()
        {
            const string producer = "PRODUCER_PLACEHOLDER";
            External.Rendering.DocumentObjectModel.DocumentProperties.Producer = producer;
            External.Rendering.DocumentObjectModel.DocumentProperties.Creator = producer;
        }

        /// <summary>
        /// Initializes a new DocumentConverter with the specified <paramref name="doc"/> to convert and
        /// the specified <paramref name="typefaceCache"/>.
        /// </summary>
        public DocumentConverter(DocumentModel doc, TypefaceCache typefaceCache, double metafileScaleFactor,
            PaginatorOptions options)
        {
            // Assignment order matters. ParagraphConverter and BuildListItems both receive this
            // instance before typefaceCache and options are set, so anything they read from those
            // fields during construction is still null.
            this.doc = doc;
            paragraphConverter = new ParagraphConverter(doc, this, metafileScaleFactor);
            this.typefaceCache = typefaceCache;
            listItems = doc.ListCollection.BuildListItems(this);
            this.options = options;
            // Resolves the default paragraph format's style name through the name table into the
            // style collection. A name missing from either lookup surfaces here, before any
            // conversion starts.
            DefaultParagraphStyle = doc.Styles[doc.NameTable[doc.DefaultParaFormat.StyleName]];
        }
        #endregion

        #region Methods
        /// <summary>
        /// Runs the whole conversion and returns a new renderer document. Each call builds fresh
        /// sections, but the fonts flyweight and the trial-header flag carry over between calls on
        /// the same instance.
        /// </summary>
        public External.Rendering.DocumentObjectModel.Document Convert()
        {
            var exDoc = new External.Rendering.DocumentObjectModel.Document();

            // Set the default document font from the DefaultParaFormat.
            SetDefaultDocumentFont(exDoc);

            // Convert properties
            exDoc.Properties = Convert(doc.Properties);

            // Convert sections
            foreach (var section in doc.Sections)
            {
                // Exactly one renderer section is added per source section, in order. Because of
                // that, the last renderer section corresponds to the last source section checked
                // below.
                exDoc.Sections.Add(Convert(section));
            }

            // Bookmarks are implemented using bookmark field codes in TaggedPdf.
            // At this point, as we have the whole document converted, we need
            // to remove bookmark properties from the model, otherwise they
            // will show up in the final TaggedPdf.
            if (options.GeneratePdfTags)
            {
                // Runs only after every section is converted, so every bookmark collected on the
                // renderer document is covered. Setting Name to null keeps the bookmark objects in
                // place but hides them from the tagged output.
                foreach (var bookmark in exDoc.Bookmarks)
                    bookmark.Name = null;
            }

            // Stream resources are disposed when paginating is done.
            exDoc.Tag = doc.TemporaryStreams;

            // Applies only when the last source section starts with SectionStart.Continue. The
            // Count check stops the lookup on a document with no sections.
            if (exDoc.Sections.Count > 0 && doc.Sections[doc.Sections.Count - 1].Start == SectionStart.Continue)
            {
                var lastSection = exDoc.Sections[exDoc.Sections.Count - 1];
                // The last section switches to a continuous break only when a trailing page break
                // was actually found and removed. Otherwise the page setup keeps the BreakNextPage
                // value set by DocumentConverterHelper.
                if (RemoveLastPageBreak(exDoc))
                    lastSection.PageSetup.SectionPageBreak = BreakType.BreakContinuous;
            }
            return exDoc;
        }

        /// <summary>
        /// Workaround: the renderer will generate an infinite amount of blank paragraphs when the last
        /// element of the last paragraph is a PageBreak. This method will enumerate every
        /// element TopDown and remove the PageBreak instance.
        /// </summary>
        private static bool RemoveLastPageBreak(External.Rendering.DocumentObjectModel.Document document)
        {
            // Walks sections from last to first and, within each, elements from last to first.
            // Element types other than the three in the switch are skipped, and an empty section
            // moves the search to the one before it. For example, [Paragraph, PageBreak] loses its
            // PageBreak and returns true, while [PageBreak, Paragraph] returns false at once,
            // because the paragraph is met first.
            var sectionIndex = document.Sections.Count;
            while (sectionIndex-- > 0)
            {
                var elements = document.Sections[sectionIndex].Elements;
                var elementIndex = elements.Count;
                while (--elementIndex >= 0)
                {
                    // The first PageBreak or Paragraph met ends the search, so at most one page
                    // break is removed per call.
                    switch (elements[elementIndex])
                    {
                        case PageBreak _:
                            elements.RemoveAt(elementIndex);
                            return true;
                        case External.Rendering.DocumentObjectModel.Paragraph _:
                        case External.Rendering.DocumentObjectModel.Tables.Table _:	// Last element can't be a table.
                            return false;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Set once in the constructor, using the same lookup that SetDefaultDocumentFont repeats.
        /// </summary>
        public ParagraphStyle DefaultParagraphStyle { get; private set; }

		/// <summary>
		/// Copies only title, subject, keywords and author. GenerateUniqueID is turned off for
		/// every converted document.
		/// </summary>
		private static External.Rendering.DocumentObjectModel.DocumentProperties Convert(DocumentProperties properties)
        {
			return new External.Rendering.DocumentObjectModel.DocumentProperties
            {
                Title = properties.Title,
                Subject = properties.Subject,
                Keywords = properties.Keywords,
                Author = properties.Author,
                GenerateUniqueID = false
            };
        }

        private void SetDefaultDocumentFont(External.Rendering.DocumentObjectModel.Document exDoc)
        {
            // Repeats the constructor's style lookup rather than reading DefaultParagraphStyle.
            var defaultParaStyle = doc.Styles[doc.NameTable[doc.DefaultParaFormat.StyleName]];

            // If we have a proper default document font specified convert and set it as default.
            var fontFormat = defaultParaStyle.CharacterFormat;
            // A null ASCII font name means no document default font is set, so the renderer object
            // model keeps its own default.
            if (fontFormat.AsciiFontName != null)
                exDoc.DefaultFont = DocumentConverterHelper.Convert(fontFormat, CharCategory.Latin, fonts, options.FontFallbackResolver);

            //else, default settings of the OM should be used.
        }

        private External.Rendering.DocumentObjectModel.Section Convert(RalsaLin.Office.Document.Section section)
        {
            // The first-page and even-page flags passed to the page setup depend only on whether
            // those header slots are non-null, even if they hold no blocks.
            var exSection = new External.Rendering.DocumentObjectModel.Section
            {
                PageSetup = DocumentConverterHelper.Convert(section.PageSetup, 
                    section.HeaderFooters[HeaderFooterType.HeaderFirst] != null,
                    section.HeaderFooters[HeaderFooterType.HeaderEven] != null)
            };
            bool hasFirst = false, hasEven = false;
            exSection.HeadersFooters = Convert(
                section.HeaderFooters[HeaderFooterType.HeaderFirst],
                section.HeaderFooters[HeaderFooterType.HeaderEven],
                section.HeaderFooters[HeaderFooterType.HeaderPrimary],
                ref hasFirst, ref hasEven);

            // Body blocks are appended directly to the section's element list, in source order.
            ConvertBlocks(section.Blocks, exSection.Elements);

            return exSection;
        }

        /// <summary>
        /// Builds a primary header containing one paragraph with a single zero-width-space run. The
        /// run carries an appended character style, and its content is meant to take no visible
        /// space.
        /// </summary>
        private HeaderFooter CreateTrialHeader()
        {
                // Hidden character style for the zero width space run
                doc.HiddenStyle.CharacterFormat.FontSize = 1.0f;
                // These writes change the document's shared HiddenStyle: 1pt, white, hidden text.
                // Every run that uses that style is affected, not only the trial run.
                doc.HiddenStyle.CharacterFormat.TextColor = Color.White;
                doc.HiddenStyle.CharacterFormat.HiddenText = true;
                isTrialParaWritten = true;
                // Create header section
                var trialHeader = new HeaderFooter {Type = HeaderFooterType.HeaderPrimary| HeaderFooterType.HeaderDefault};
                var paragraph = new Paragraph(doc.DefaultParaFormat);
                var runs = paragraph.Inlines;
                var run1 = new Run(doc, "\u200B");
                run1.Format.AppendCharacterStyle();
                runs.Add(run1);
                trialHeader.Blocks.Add(paragraph);
                return trialHeader;
        }

        private External.Rendering.DocumentObjectModel.HeadersFooters Convert(HeaderFooter first,
            HeaderFooter even, HeaderFooter primary, ref bool hasFirst, ref bool hasEven)
        {
            // Trial branch. Because CreateTrialHeader sets isTrialParaWritten, this runs only for
            // the first section converted; later sections take the normal path below.
            if (doc.IsTrial && !isTrialParaWritten)
            {
                var trialHeader = CreateTrialHeader();
                trialHeader.Type = HeaderFooterType.HeaderPrimary;
                // Each header slot that exists in the source is replaced by the same trial header,
                // and slots that are null stay null. The flags passed by reference are left
                // untouched on this path.
                primary = primary == null ? null : trialHeader;
                var first1 = first != null ? trialHeader : null;
                var even1 = even != null ? trialHeader : null;
                return new External.Rendering.DocumentObjectModel.HeadersFooters
                {
                    Header = Convert(primary),
                    HeaderFirstPage = Convert(first1),
                    HeaderOddEvenPages = Convert(even1),
                    Footer = EmptyHeaderFooter(),
                    FooterFirstPage = EmptyHeaderFooter(),
                    FooterOddEvenPages = EmptyHeaderFooter()
                };
            }

            // Headers are converted from the source, but all three footer slots are always new
            // empty placeholders. Source footers are not converted here.
            var hf = new External.Rendering.DocumentObjectModel.HeadersFooters
            {
                Header = Convert(primary),
                HeaderFirstPage = Convert(first),
                HeaderOddEvenPages = Convert(even),
                Footer = EmptyHeaderFooter(),
                FooterFirstPage = EmptyHeaderFooter(),
                FooterOddEvenPages = EmptyHeaderFooter()
            };

            hasFirst = first != null && first.Blocks.Count > 0;
            hasEven = even != null && even.Blocks.Count > 0;

            return hf;
        }

        private static External.Rendering.DocumentObjectModel.HeaderFooter EmptyHeaderFooter()
        {
            // Each call creates a new footer holding one SpecialParagraph of EmptyText, so no
            // footer instance is shared between slots or sections.
            return new External.Rendering.DocumentObjectModel.HeaderFooter { Elements = { new SpecialParagraph(SpecialCharacterType.EmptyText) } };
        }

        private External.Rendering.DocumentObjectModel.HeaderFooter Convert(HeaderFooter headerFooter)
        {
            // A missing header slot becomes null in the renderer model rather than an empty
            // header.
            if (headerFooter == null)
                return null;

            var exHeaderFooter = new External.Rendering.DocumentObjectModel.HeaderFooter();

            ConvertBlocks(headerFooter.Blocks, exHeaderFooter.Elements);

            return exHeaderFooter;
        }

        public void ConvertBlocks(IEnumerable<Block> blocks, DocumentElements blockElements)
        {
            // Paragraphs, shapes and runs go to the ParagraphConverter, and tables are converted
            // here. Any other block type is traced and skipped, and a null conversion result is
            // dropped, so the output can hold fewer elements than the input.
            foreach (var block in blocks)
            {
                External.Rendering.DocumentObjectModel.DocumentObject converted;
                switch (block)
                {
                    case Paragraph _:
                    case Shape _:
                    case Run _:
                        paragraphConverter.Convert(block, out converted);
                        break;
                    case RalsaLin.Office.Document.Tables.Table table:
                        converted = Convert(table);
                        break;

                    default:
                        Trace.WriteLine("Error: unknown document element: " + block.GetType().FullName);
                        continue;
                }
                if (converted == null)
                    continue;

                blockElements.Add(converted);
            }
        }

        private External.Rendering.DocumentObjectModel.DocumentObject Convert(RalsaLin.Office.Document.Tables.Table table)
        {
			// Auto-fits the source table into a renderer table, measuring text with fonts from
			// typefaceCache.GetFont.
			External.Rendering.DocumentObjectModel.Tables.Table exTable = table.AutoFit(ExTable.Fitter, typefaceCache.GetFont);

            if (table.Positioning == null)
                return exTable; // Inline table.

            // A floating table is laid out with an empty size to measure its height, minus its top
            // border width, and the result is rounded up. For example, a layout of 100.2 with a
            // 0.5 top border gives 99.7, which becomes 100. That height and the positioning data
            // then go to DocumentConverterHelper, which returns a paragraph holding a frame.
            var implicitHeight = exTable.Layout(Size.Empty, typefaceCache, 0) - exTable.TopBorderWidth;
            return DocumentConverterHelper.Convert(exTable, table.Positioning, (int)Math.Ceiling(implicitHeight));
        }

        /// <summary>
        /// Returns the index of the next converted drawing.
        /// </summary>
        private int GetNextDrawingIndex()
        {
            return 0x4D430000 + ++drawingCounter;
        }
        #endregion
    }
}
