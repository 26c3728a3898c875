// Used by OpenXmlReader.ReadDocumentXml and the alt-chunk import of BlockReaderStrategyBase: reads
// the body of document.xml section by section, with each section's page setup, notes settings and
// headers and footers.
using System;
using System.Collections.Generic;
using System.IO;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    internal sealed class DocumentReaderStrategy : BlockReaderStrategyBase
    {
        private Section currentSection;

        /// <summary>
        /// The last first-page header (Item1) and footer (Item2) a section defined; a later section
        /// with a title page and none of its own takes copies of them.
        /// </summary>
        private Tuple<HeaderFooter, HeaderFooter> previousFirstHeaderAndFooter;

        public DocumentReaderStrategy(ReadContext readContext, int paragraphCounter)
            : base(readContext, paragraphCounter)
        {
        }

        /// <summary>
        /// A new section is added before its blocks are read: in Open XML a section's properties
        /// come after its content (in its last paragraph, or at the end of the body).
        /// </summary>
        protected override void AddSection()
        {
            Document.Sections.Add(currentSection = new Section(Document));
            BlockContext.BeginBlockContent(currentSection.Blocks);
        }

        /// <summary>Reads a w:sectPr into the current section; reading goes on after it (false).</summary>
        protected override bool ReadSectionProperties(XElement sectPr)
        {
            PageSetup pageSetup = currentSection.PageSetup;
            HeaderFooterCollection headersFooters = currentSection.HeadersFooters;
            bool titlePage = false;

            foreach (XElement element in sectPr.Elements)
            {
                switch (element.Name)
                {
                    case "headerReference":
                        ReadHeaderFooter(element, true, headersFooters);
                        break;
                    case "footerReference":
                        ReadHeaderFooter(element, false, headersFooters);
                        break;
                    case "footnotePr":
                        OpenXmlReader.ReadNoteProperties(element, currentSection.FootnoteSettings, true);
                        break;
                    case "endnotePr":
                        OpenXmlReader.ReadNoteProperties(element, currentSection.EndnoteSettings, false);
                        break;
                    case "type":
                        pageSetup.SectionStart = OpenXmlConvert.ToSectionStart(element["val"]);
                        break;
                    case "pgSz":
                        OpenXmlReaderHelper.ReadPageSize(element, pageSetup);
                        break;
                    case "pgMar":
                        OpenXmlReaderHelper.ReadMargins(element, pageSetup.PageMargins);
                        break;
                    case "paperSrc":
                        if (PreserveUnsupportedFeatures)
                            pageSetup.Tag = new PageSetupPreservationData { PaperSrc = element.Xml };
                        break;
                    case "pgBorders":
                        OpenXmlReaderHelper.ReadPageBorders(element, pageSetup);
                        break;
                    case "lnNumType":
                        OpenXmlReaderHelper.ReadLineNumberOptions(element, pageSetup);
                        break;
                    case "pgNumType":
                        OpenXmlReaderHelper.ReadPageNumberType(element, pageSetup);
                        break;
                    case "cols":
                        OpenXmlReaderHelper.ReadPageColumns(element, pageSetup);
                        break;
                    case "formProt":
                        pageSetup.OnlyAllowEditingOfFormFields = element.AttributeAsBoolean("val", true);
                        break;
                    case "vAlign":
                        pageSetup.VerticalAlignment = OpenXmlConvert.ToPageVerticalAlignment(element["val"]);
                        break;
                    case "titlePg":
                        titlePage = element.AttributeAsBoolean("val", true);
                        break;
                    case "bidi":
                        pageSetup.RightToLeft = element.AttributeAsBoolean("val", true);
                        break;
                    case "docGrid":
                        pageSetup.DocumentGrid = new DocumentGrid
                        {
                            Type = OpenXmlConvert.ToDocumentGridType(element["type"]),
                            LinePitch = element.GetAttribute<double>("linePitch"),
                            CharPitch = element.GetAttribute<double>("charSpace")
                        };
                        break;
                }
            }

            OrganizeHeaderFooters(headersFooters, titlePage);
            return false;
        }

        /// <summary>Keeps the relationships of document.xml whose targets the model does not read.</summary>
        protected override void PreserveRels()
        {
            var preservationData = Document.Tag as DocumentPreservationData;
            if (preservationData == null)
                return;

            foreach (KeyValuePair<string, Relationship> pair in Relationships)
            {
                bool supported;
                if (!SupportedParts.TryGetValue(ReadContext.RelativeDocumentRelsToAbsolute(pair.Value), out supported) || !supported)
                    preservationData.AddDocumentRelationship(pair.Key, pair.Value);
            }
        }

        /// <summary>Reads the header or footer part a reference points to into the section's collection.</summary>
        private void ReadHeaderFooter(XElement reference, bool isHeader, HeaderFooterCollection headersFooters)
        {
            Relationship relationship;
            string rid = reference["id"];
            if (rid == null || !Relationships.TryGetValue(rid, out relationship))
                return;

            HeaderFooterType type = OpenXmlConvert.FromHeaderFooterType(isHeader, reference["type"]);
            string partName = ReadContext.RelativeDocumentRelsToAbsolute(relationship);
            var headerFooter = new HeaderFooter(Document, type);
            bool read = readContext.ReadStreamAndMarkAsSupported(partName, stream =>
                XElement.Root(stream, root =>
                    new BlockReaderStrategy(readContext, headerFooter.Blocks).Read(root, Path.GetFileName(partName))));
            if (!read)
                return;

            headerFooter.LoadWatermark();
            // A repeated type in one section: the last reference wins.
            OpenXmlReaderHelper.IfExistsRemoveHeaderFooter(headersFooters, type);
            headersFooters.Add(headerFooter);
        }

        /// <summary>
        /// A section takes the headers and footers it does not define from the previous section;
        /// first-page ones are kept only with a title page, even-page ones only when the document
        /// has different odd and even headers.
        /// </summary>
        private void OrganizeHeaderFooters(HeaderFooterCollection collection, bool titlePage)
        {
            HeaderFooter firstHeader = collection[HeaderFooterType.HeaderFirst];
            HeaderFooter firstFooter = collection[HeaderFooterType.FooterFirst];
            Tuple<HeaderFooter, HeaderFooter> newPreviousFirst = firstHeader == null && firstFooter == null
                ? previousFirstHeaderAndFooter
                : Tuple.Create(firstHeader ?? previousFirstHeaderAndFooter?.Item1, firstFooter ?? previousFirstHeaderAndFooter?.Item2);

            OrganizeHeaderFooter(collection, HeaderFooterType.HeaderFirst, titlePage);
            OrganizeHeaderFooter(collection, HeaderFooterType.FooterFirst, titlePage);
            OrganizeHeaderFooter(collection, HeaderFooterType.HeaderEven, readContext.EvenAndOddHeaders);
            OrganizeHeaderFooter(collection, HeaderFooterType.FooterEven, readContext.EvenAndOddHeaders);
            OrganizeHeaderFooter(collection, HeaderFooterType.HeaderDefault, true);
            OrganizeHeaderFooter(collection, HeaderFooterType.FooterDefault, true);

            previousFirstHeaderAndFooter = newPreviousFirst;
        }

        private void OrganizeHeaderFooter(HeaderFooterCollection collection, HeaderFooterType type, bool keep)
        {
            if (!keep)
            {
                OpenXmlReaderHelper.IfExistsRemoveHeaderFooter(collection, type);
                return;
            }

            if (collection[type] != null)
                return;

            HeaderFooter previous;
            switch (type)
            {
                case HeaderFooterType.HeaderFirst:
                    previous = previousFirstHeaderAndFooter?.Item1;
                    break;
                case HeaderFooterType.FooterFirst:
                    previous = previousFirstHeaderAndFooter?.Item2;
                    break;
                default:
                    SectionCollection sections = Document.Sections;
                    previous = sections.Count < 2 ? null : sections[sections.Count - 2].HeadersFooters[type];
                    break;
            }

            if (previous == null)
                return;

            var headerFooter = new HeaderFooter(Document, type);
            collection.Add(headerFooter);
            foreach (Block block in previous.Blocks)
                headerFooter.Blocks.Add(block.Clone(true));
        }
    }
}
