/*
 * Reads the body of a WordML document into sections. Each AddSection call appends a new Section
 * and sends later block content into it. Each section-properties element is then parsed into that
 * section's page setup and its header/footer collection. Headers and footers are read by a nested
 * block reader. OrganizeHeaderFooters then adds missing ones by cloning content from the section
 * before, or from the last first-page pair seen, and removes even or first-page parts the section
 * does not use. Because previousFirstHeaderAndFooter carries state from one section to the next,
 * sections must be handled in document order, and AddSection must run before
 * ReadSectionProperties.
 */
using System;
using System.Xml.Linq;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLDocumentReaderStrategy : WordMLBlockReaderStrategyBase
    {
        /// <summary>
        /// Section created by the latest AddSection call. It is null until that call, so
        /// ReadSectionProperties depends on AddSection having run first.
        /// </summary>
        private Section currentSection;
        /// <summary>
        /// Latest first-page header (Item1) and first-page footer (Item2) defined by any earlier
        /// section. Either item may be null, and the tuple stays null until a section defines at
        /// least one of them.
        /// </summary>
        private Tuple<HeaderFooter, HeaderFooter> previousFirstHeaderAndFooter;

        /// <summary>
        /// Document-wide even/odd setting from the shared read context. It decides whether
        /// even-page headers and footers are filled in or removed for every section.
        /// </summary>
        private bool EvenAndOddHeaders
        {
            get
            {
                return this.readContext.EvenAndOddHeaders; 
            }
        }

        public WordMLDocumentReaderStrategy(WordMLReadContext readContext, int paragraphCounter)
            : base(readContext, paragraphCounter)
        {
        }

        protected override void AddSection()
        {
            // Assigning inside the Add call keeps currentSection pointing at the section just
            // appended, so later page setup and blocks reach it.
            Document.Sections.Add(currentSection = new Section(Document));

            // Later paragraphs and tables now go into the new section's own block collection.
            BlockContext.BeginBlockContent(currentSection.Blocks);
        }

        protected override bool ReadSectionProperties(RalsaLin.OpenXml.Xml.XElement pageSetupElement)
        {
            return this.ReadSectionProperties(pageSetupElement, currentSection.PageSetup, currentSection.HeadersFooters);
        }

        /// <summary>
        /// Children with unrecognised names are skipped. titlePg is only collected inside the loop
        /// and applied after it, so hdr and ftr elements are handled the same whether they come
        /// before or after titlePg. Always returns false.
        /// </summary>
        private bool ReadSectionProperties(RalsaLin.OpenXml.Xml.XElement pageSetupElement, PageSetup pageSetup, HeaderFooterCollection headerFooters)
        {
            bool titlePg = false;

            foreach (RalsaLin.OpenXml.Xml.XElement element in pageSetupElement.Elements)
            {
                switch (element.Name)
                {
                    case "pgSz":
                        WordMLReaderHelper.ReadPageSize(element, pageSetup);
                        break;

                    case "pgMar":
                        WordMLReaderHelper.ReadMargins(element, pageSetup.PageMargins);
                        break;

                    case "lnNumType":
                        WordMLReaderHelper.ReadLineNumberOptions(element, pageSetup);
                        break;

                    case "cols":
                        WordMLReaderHelper.ReadPageColumns(element, pageSetup);
                        break;

                    case "titlePg":
                        // A titlePg element with no val attribute counts as true because of the
                        // default argument.
                        titlePg = element.AttributeAsBoolean("val", true);
                        break;

                    case "formProt":
                        pageSetup.OnlyAllowEditingOfFormFields = element.AttributeAsBoolean("val", true);
                        break;

                    case "vAlign":
                        pageSetup.VerticalAlignment = WordMLConvert.ToPageVerticalAlignment(element["val"]);
                        break;

                    case "pgNumType":
                        WordMLReaderHelper.ReadPageNumberType(element, pageSetup);
                        break;

                    case "pgBorders":
                        WordMLReaderHelper.ReadPageBorders(element, pageSetup);
                        break;

                    case "type":
                        pageSetup.SectionStart = WordMLConvert.ToSectionStart(element["val"]);
                        break;

                    case "bidi":
                        // The bidi element alone makes the section right-to-left; no attribute is
                        // read.
                        pageSetup.RightToLeft = true;
                        break;

                    case "hdr":
                        ReadHeaderFooter(element, true, headerFooters);
                        break;

                    case "ftr":
                        ReadHeaderFooter(element, false, headerFooters);
                        break;
                }
            }

            // Organizing happens only when a collection was supplied; a null collection skips it
            // entirely.
            if (headerFooters != null)
            {
                OrganizeHeaderFooters(headerFooters, titlePg);
            }

            return false;
        }

        private void ReadHeaderFooter(RalsaLin.OpenXml.Xml.XElement element, bool isHeader, HeaderFooterCollection headerFooterCollection)
        {
            // The element name must match the isHeader flag, so passing a footer element as a
            // header throws.
            if (element.Name != (isHeader ? "hdr" : "ftr"))
            {
                throw new InvalidOperationException(Messages.InvalidXmlElement(isHeader ? "hdr" : "ftr", element.Name));
            }

            // The type attribute together with isHeader picks the first-page, even or default
            // variant.
            HeaderFooterType type = WordMLConvert.FromHeaderFooterType(isHeader, element["type"]);
            var headerFooter = new HeaderFooter(Document, type);
            // Content is read by a separate block reader that shares this read context and fills
            // the header/footer's own blocks. The watermark is loaded only after those blocks
            // exist.
            new WordMLBlockReaderStrategy(readContext, headerFooter.Blocks).Read(element);
            headerFooter.LoadWatermark();

            // Assigning through the type indexer means a second element of the same type replaces
            // the earlier one.
            headerFooterCollection[headerFooter.HeaderFooterType] = headerFooter;
        }

        private void OrganizeHeaderFooters(HeaderFooterCollection headerFooterCollection, bool titlePg)
        {
            SectionCollection sections = Document.Sections;
            HeaderFooter firstHeader = headerFooterCollection[HeaderFooterType.HeaderFirst];
            HeaderFooter firstFooter = headerFooterCollection[HeaderFooterType.FooterFirst];
            // The pair to carry forward is built before organizing. If the section defines neither
            // first-page part, the old pair is kept. Otherwise each missing item falls back to the
            // old one: with an old pair (H1, F1) and only a new first header H2, the result is
            // (H2, F1). The field is updated only after the six calls below, so
            // GetPreviousHeaderFooter still sees the old pair.
            Tuple<HeaderFooter, HeaderFooter> newPreviousFirstHeaderAndFooter =
                firstHeader == null && firstFooter == null ? this.previousFirstHeaderAndFooter : Tuple.Create(
                (firstHeader ?? (this.previousFirstHeaderAndFooter == null ? null : this.previousFirstHeaderAndFooter.Item1)),
                (firstFooter ?? (this.previousFirstHeaderAndFooter == null ? null : this.previousFirstHeaderAndFooter.Item2)));

            // First-page parts are kept or filled in only when titlePg is set, even parts only
            // when even/odd pages are on, and default parts are always filled in.
            OrganizeHeaderFooter(sections, headerFooterCollection, HeaderFooterType.HeaderFirst, titlePg, true);
            OrganizeHeaderFooter(sections, headerFooterCollection, HeaderFooterType.FooterFirst, titlePg, true);
            OrganizeHeaderFooter(sections, headerFooterCollection, HeaderFooterType.HeaderEven, this.EvenAndOddHeaders, false);
            OrganizeHeaderFooter(sections, headerFooterCollection, HeaderFooterType.FooterEven, this.EvenAndOddHeaders, false);
            OrganizeHeaderFooter(sections, headerFooterCollection, HeaderFooterType.HeaderDefault, true, false);
            OrganizeHeaderFooter(sections, headerFooterCollection, HeaderFooterType.FooterDefault, true, false);

            this.previousFirstHeaderAndFooter = newPreviousFirstHeaderAndFooter;
        }

        /// <summary>
        /// When addOrRemove is true and no part of this type exists, one is added: a copy of the
        /// previous part if there is one, an empty part for first-page types with no source, or an
        /// empty part for even types. A default part with no predecessor stays missing. When
        /// addOrRemove is false, any existing part of this type is removed.
        /// </summary>
        private void OrganizeHeaderFooter(SectionCollection sections, HeaderFooterCollection collection, HeaderFooterType type, bool addOrRemove, bool isFirst)
        {
            if (addOrRemove)
            {
                if (collection[type] == null)
                {
                    HeaderFooter previousHeaderFooter = this.GetPreviousHeaderFooter(sections, type);
                    if (previousHeaderFooter != null || isFirst)
                    {
                        this.AddHeaderFooter(collection, type, previousHeaderFooter);
                    }
                    else if (type == HeaderFooterType.HeaderEven || type == HeaderFooterType.FooterEven)
                    {
                        this.AddHeaderFooter(collection, type, new HeaderFooter(Document, type));
                    }
                }
            }
            else
            {
                WordMLReaderHelper.IfExistsRemoveHeaderFooter(collection, type);
            }
        }

        /// <summary>
        /// First-page types come from the carried pair. Other types come from the second-to-last
        /// section, which is the one before the current section, because AddSection appends the
        /// current one last.
        /// </summary>
        private HeaderFooter GetPreviousHeaderFooter(SectionCollection sections, HeaderFooterType type)
        {
            switch (type)
            {
                case HeaderFooterType.HeaderFirst:
                    return this.previousFirstHeaderAndFooter != null ? this.previousFirstHeaderAndFooter.Item1 : null;

                case HeaderFooterType.FooterFirst:
                    return this.previousFirstHeaderAndFooter != null ? this.previousFirstHeaderAndFooter.Item2 : null;

                default:
                    // With three sections this reads index 1. A single section has no predecessor
                    // and gives null.
                    return sections.Count == 1 ? null : sections[sections.Count - 2].HeadersFooters[type];
            }
        }

        /// <summary>
        /// The new part is added even when source is null, and it is then left empty. Otherwise
        /// every source block is deep-cloned, so the two sections never share block instances.
        /// </summary>
        private void AddHeaderFooter(HeaderFooterCollection collection, HeaderFooterType type, HeaderFooter source)
        {
            var headerFooter = new HeaderFooter(Document, type);
            collection.Add(headerFooter);
            if (source != null)
            {
                foreach (Block block in source.Blocks)
                {
                    headerFooter.Blocks.Add(block.Clone(true));
                }
            }
        }
    }
}
