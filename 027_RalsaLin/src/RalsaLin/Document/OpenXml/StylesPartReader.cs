/*
 * Reads the styles part of a WordprocessingML package into a StyleDefinitionsIn collection and
 * installs the result on the document. Read opens /word/styles.xml through the read context, walks
 * the root styles element and dispatches its docDefaults, latentStyles and style children. Each
 * style element becomes a paragraph, character, list or table style, registered with its id and
 * its basedOn id. Document-wide default run and paragraph formats are set when docDefaults is met,
 * and latent styles are kept as raw XML in the document's preservation data. Once all children are
 * read, the collected styles are added to the document and the default styles are handed to the
 * format cache and the numbering definitions.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    /// <summary>
    /// Instances are created only inside Read. Each holds one ReadContext and collects styles into
    /// its own StyleDefinitionsIn.
    /// </summary>
    internal sealed class StylesPartReader
    {
        private readonly ReadContext readContext;
        /// <summary>
        /// The preservation data lives in the document's Tag and may be null; ReadStyleDefinitions
        /// checks for null before storing latent styles.
        /// </summary>
        private DocumentPreservationData DocumentPreservationData => (DocumentPreservationData)this.readContext.Document.Tag;
        /// <summary>
        /// Filled by ReadStyleDefinition calls and handed back by Read once the whole part has been
        /// parsed.
        /// </summary>
        private readonly StyleDefinitionsIn styleDefinitions = new StyleDefinitionsIn();

        /// <summary>
        /// Returns the styles read from /word/styles.xml, or an empty StyleDefinitionsIn when the
        /// callback does not run and never assigns one.
        /// </summary>
        public static StyleDefinitionsIn Read(ReadContext readContext)
        {
            StyleDefinitionsIn styleDefinitions = null;
            readContext.ReadStreamAndMarkAsSupported("/word/styles.xml", (stream) =>
            {
                var reader = new StylesPartReader(readContext);
                // XElement.Root passes the stream's root element to ReadStyleDefinitions. That
                // call also registers the styles on the document as a side effect.
                XElement.Root(stream, (x) => reader.ReadStyleDefinitions(x));
                styleDefinitions = reader.styleDefinitions;
            });
            return styleDefinitions ?? new StyleDefinitionsIn();
        }

        private StylesPartReader(ReadContext readContext)
        {
            this.readContext = readContext;
        }

        /// <summary>
        /// Throws if the root element is not named styles. Children other than docDefaults,
        /// latentStyles and style are ignored.
        /// </summary>
        private void ReadStyleDefinitions(XElement styles)
        {
            if (styles.Name != "styles")
                throw new InvalidOperationException(Messages.InvalidXmlElement("styles", styles.Name));

            // Children are handled in document order, so a second docDefaults element overwrites
            // the document defaults set by the first.
            foreach (var child in styles.Elements)
            {
                switch (child.Name)
                {
                    case "docDefaults":
                        this.ReadDocumentDefaultParagraphAndRunProperties(child);
                        break;
                    case "latentStyles":
                        // The latentStyles element is not interpreted. Its XML is kept verbatim so
                        // StylesPartWriter can write it back, and it is dropped when the document
                        // has no preservation data.
                        var preservationData = this.DocumentPreservationData;
                        if (preservationData != null)
                        {
                            preservationData.PreservedLatentStyles = child.Xml;
                        }
                        break;
                    case "style":
                        this.ReadStyleDefinition(child);
                        break;
                }
            }
            // Runs only after every child has been read, so DefaultCharacter, DefaultParagraph and
            // DefaultTable reflect all style elements before they are passed to the format cache.
            styleDefinitions.AddStyles(readContext.Document);
            var formatCache = readContext.Document.FormatCache;
            formatCache.SetDefaultCharacterStyle(styleDefinitions.DefaultCharacter);
            formatCache.SetDefaultParagraphStyle(styleDefinitions.DefaultParagraph);
            formatCache.SetDefaultTableStyle(styleDefinitions.DefaultTable);
            // The numbering definitions receive the document's style collection only after
            // AddStyles has put the read styles into it.
            readContext.NumberingDefinitions.SetStyles(readContext.Document.Styles);
        }

        /// <summary>
        /// Sets the document's default character format when rPrDefault is present, and always sets
        /// the default paragraph format, falling back to built-in values when pPrDefault is
        /// missing.
        /// </summary>
        private void ReadDocumentDefaultParagraphAndRunProperties(XElement docDefaults)
        {
            ParagraphFormatData pPrDefault = null;

            foreach (var child in docDefaults.Elements)
            {
                switch (child.Name)
                {
                    case "rPrDefault":
                        // Each rPrDefault replaces the document's default character format;
                        // without an rPr child it becomes an empty format.
                        this.readContext.Document.DefaultCharacterFormat = new CharacterFormat(this.ReadDefaultRunProperties(child));
                        break;
                    case "pPrDefault":
                        pPrDefault = this.ReadDefaultParagraphProperties(child);
                        break;
                }
            }

            // A pPrDefault without a pPr child yields an empty ParagraphFormatData rather than
            // null, so the fallback below applies only when pPrDefault itself is absent.
            ParagraphFormatData paragraphFormatData = pPrDefault;
            if (pPrDefault == null)
            {
                // The fallback is 8 space after and a line spacing of 1.08 using the Multiple
                // rule.
                paragraphFormatData = new ParagraphFormatData();
                paragraphFormatData.SpaceAfter = 8;
                paragraphFormatData.LineSpacing = 1.08;
                paragraphFormatData.LineSpacingRule = LineSpacingRule.Multiple;
            }
            this.readContext.Document.DefaultParagraphFormat = new ParagraphFormat(paragraphFormatData);
        }

        /// <summary>
        /// Returns the character format of the first rPr child, or an empty CharacterFormatData
        /// when there is none.
        /// </summary>
        private CharacterFormatData ReadDefaultRunProperties(XElement rPrDefault)
        {
            foreach (var child in rPrDefault.Elements)
            {
                if (child.Name == "rPr")
                {
                    return OpenXmlReaderHelper.ReadCharacterFormatData(child, readContext.Theme, out OpenXmlReaderHelper.CharacterFormatChange change);
                }
            }
            return new CharacterFormatData();
        }

        /// <summary>
        /// Returns the paragraph format of the first pPr child, or an empty ParagraphFormatData; it
        /// never returns null.
        /// </summary>
        private ParagraphFormatData ReadDefaultParagraphProperties(XElement pPrDefault)
        {
            foreach (var child in pPrDefault.Elements)
            {
                if (child.Name == "pPr")
                {
                    return OpenXmlReaderHelper.ReadParagraphFormatData(child, readContext.Theme);
                }
            }
            return new ParagraphFormatData();
        }

        /// <summary>
        /// Gathers every attribute and child element first, then resolves the id and name, attaches
        /// any revision formats, and builds the style by its type. It finally copies the shared
        /// metadata and registers the style under its id together with its basedOn id.
        /// </summary>
        private void ReadStyleDefinition(XElement style)
        {
            string styleId = style["styleId"];
            // A missing type attribute gives a paragraph style, and an unknown value throws.
            StyleType styleType = ConvertToStyleType(style["type"]);
            string name = null;
            string aliases = null;
            string baseOnStyleId = null;
            string next = null;
            string link = null;
            // Null when the attribute is absent, and later read as false through
            // GetValueOrDefault.
            bool? isDefault = style.GetAttribute<bool>("default");
            bool? semiHidden = null;
            bool? unhideWhenUsed = null;
            bool? qFormat = null;
            int? uiPriority = null;
            int? outlineLvl = null;
            int? numId = null;
            ParagraphFormatData pPr = null;
            CharacterFormatData rPr = null;
            TableFormat tblPr = null;
            TableRowFormat trPr = null;
            TableCellFormat tcPr = null;
            IList<TableStyleFormat> conditionalStylePrs = null;
            TextFrameFormatData textFrameData = null;
            OpenXmlReaderHelper.CharacterFormatChange rPrChange = null;
            OpenXmlReaderHelper.ParagraphFormatChange pPrChange = null;

            foreach (var child in style.Elements)
            {
                switch (child.Name)
                {
                    case "name":
                        name = child["val"];
                        break;
                    case "aliases":
                        aliases = child["val"];
                        break;
                    case "basedOn":
                        baseOnStyleId = child["val"];
                        break;
                    case "next":
                        next = child["val"];
                        break;
                    case "link":
                        link = child["val"];
                        break;
                    case "uiPriority":
                        // Stays null when val is absent, and is then written back as null on the
                        // style.
                        uiPriority = child.GetAttribute<int>("val");
                        break;
                    case "semiHidden":
                        // An element that is present without val counts as true, so an empty
                        // semiHidden element sets the flag. The same holds for unhideWhenUsed and
                        // qFormat.
                        semiHidden = child.GetAttribute<bool>("val") ?? true;
                        break;
                    case "unhideWhenUsed":
                        unhideWhenUsed = child.GetAttribute<bool>("val") ?? true;
                        break;
                    case "qFormat":
                        qFormat = child.GetAttribute<bool>("val") ?? true;
                        break;
                    case "pPr":
                        // Besides the format, this call returns the outline level, the numbering
                        // id, the text frame data and any paragraph revision change as out values.
                        pPr = OpenXmlReaderHelper.ReadParagraphFormatData(child, readContext.Theme, out outlineLvl, out numId, out textFrameData, out pPrChange);
                        break;
                    case "rPr":
                        rPr = OpenXmlReaderHelper.ReadCharacterFormatData(child, readContext.Theme, out rPrChange);
                        break;
                    case "tblPr":
                        tblPr = OpenXmlReaderHelper.ReadTableFormat(child, true);
                        break;
                    case "trPr":
                        trPr = OpenXmlReaderHelper.ReadTableRowFormat(child, out TableRowFormat optionsDefault);
                        break;
                    case "tcPr":
                        tcPr = OpenXmlReaderHelper.ReadTableCellFormat(child);
                        break;
                    // A style may carry several conditional formats. Each becomes one
                    // TableStyleFormat in document order, and the list is created on first use.
                    case "tblStylePr":
                        if (conditionalStylePrs == null)
                        {
                            conditionalStylePrs = new List<TableStyleFormat>();
                        }
                        conditionalStylePrs.Add(this.ReadStyleConditionalTableFormattingProperties(child));
                        break;
                }
            }

            // The id falls back to the name, and the display name falls back to the id. For
            // example, a style named Title with no styleId gets the id Title. When both are empty
            // the style is skipped and nothing is registered.
            if (string.IsNullOrEmpty(styleId))
            {
                styleId = name;
            }

            string styleName = !string.IsNullOrEmpty(name) ? name : styleId;

            if (string.IsNullOrEmpty(styleName))
            {
                return;
            }

            // A revision read with the run or paragraph properties gets the document and the
            // previous formatting from its change record. This happens only when both the revision
            // and the change record exist.
            if (rPr?.FormatRevision != null && rPrChange != null)
            {
                rPr.FormatRevision.DocumentModel = readContext.Document;
                rPr.FormatRevision.CharacterFormat = new CharacterFormat(rPrChange.CharacterFormatData);
            }
            if (pPr?.FormatRevision != null && pPrChange != null)
            {
                pPr.FormatRevision.DocumentModel = readContext.Document;
                pPr.FormatRevision.ParagraphFormat = new ParagraphFormat(pPrChange.ParagraphFormatData);
            }

            Style newStyle = null;
            switch (styleType)
            {
                case StyleType.Paragraph:
                    ParagraphStyle ps = new ParagraphStyle(styleName);
                    if (pPr != null)
                    {
                        ps.ParagraphFormat = new ParagraphFormat(pPr);
                    }
                    if (rPr != null)
                    {
                        ps.CharacterFormat = new CharacterFormat(rPr);
                    }
                    // Paragraph styles with a numbering id or outline level get list settings. The
                    // numId picks the numbering instance, which is null when only an outline level
                    // is given. Only levels 0 to 8 are copied, so an outlineLvl of 9 leaves the
                    // level unchanged.
                    if (numId.HasValue || outlineLvl.HasValue)
                    {
                        var listFormat = ps.ListFormat;
                        listFormat.StyleInstance = numId.HasValue ? readContext.NumberingDefinitions.GetNum(numId.Value) : null;
                        if (outlineLvl.HasValue && outlineLvl.Value >= 0 && outlineLvl.Value <= 8)
                        {
                            listFormat.ListLevelNumber = outlineLvl.Value;
                        }
                    }
                    ps.TextFrameFormat = textFrameData;
                    newStyle = ps;
                    break;
                case StyleType.Character:
                    CharacterStyle cs = new CharacterStyle(styleName);
                    if (rPr != null)
                    {
                        cs.CharacterFormat = new CharacterFormat(rPr);
                    }
                    newStyle = cs;
                    break;
                case StyleType.List:
                    OpenXmlReader.ValidateLicense(readContext.Document);
                    // A list style reuses the style object owned by its numbering instance. A
                    // default list style without a numId maps to the document's NoList style.
                    if (numId.HasValue)
                    {
                        // The null-conditional yields null when no numbering instance exists for
                        // the id, and that case is handled just below.
                        newStyle = readContext.NumberingDefinitions.GetNum(numId.Value)?.style;
                    }
                    else if (isDefault == true)
                    {
                        newStyle = readContext.Document.Styles.NoList;
                    }

                    // Because && binds tighter than ||, a fresh ListStyle is used when nothing was
                    // found, or when the found style already has a name other than this styleId.
                    // For example, a numbering style named ListA met under the id ListB gets its
                    // own object.
                    if (newStyle == null || newStyle.Name != null && newStyle.Name != styleId)
                    {
                        newStyle = new ListStyle();
                    }

                    // The reused or new list style takes this element's name.
                    newStyle.Name = styleName;
                    break;
                case StyleType.Table:
                    TableStyle ts = new TableStyle(styleName);
                    if (pPr != null)
                    {
                        ts.ParagraphFormat = new ParagraphFormat(pPr);
                    }
                    if (rPr != null)
                    {
                        ts.CharacterFormat = new CharacterFormat(rPr);
                    }
                    if (tblPr != (TableFormat)null)
                    {
                        ts.TableFormat = tblPr;
                    }
                    if (trPr != (TableRowFormat)null)
                    {
                        ts.RowFormat = trPr;
                    }
                    if (tcPr != (TableCellFormat)null)
                    {
                        ts.CellFormat = tcPr;
                    }
                    if (conditionalStylePrs != null)
                    {
                        // Conditional formats are added in the order their tblStylePr elements
                        // appeared.
                        foreach (TableStyleFormat tblStylePr in conditionalStylePrs)
                        {
                            ts.ConditionalFormats.Add(tblStylePr);
                        }
                    }
                    newStyle = ts;
                    break;
            }
            // Every branch above sets newStyle, and unknown types already threw in
            // ConvertToStyleType, so newStyle is non-null here.
            newStyle.Id = styleId;
            newStyle.Default = isDefault.GetValueOrDefault();
            newStyle.Aliases = aliases;
            newStyle.Next = next;
            newStyle.Link = link;
            newStyle.UiPriority = uiPriority;
            newStyle.SemiHidden = semiHidden;
            newStyle.UnhideWhenUsed = unhideWhenUsed;
            newStyle.QFormat = qFormat;
            // The style is registered by id along with the raw basedOn id; the base style is not
            // looked up at this point.
            this.styleDefinitions.Add(styleId, newStyle, baseOnStyleId, isDefault.GetValueOrDefault());
        }

        /// <summary>
        /// Builds one conditional format whose kind comes from the type attribute; a missing or
        /// unknown type throws. Paragraph properties are read into the format's existing
        /// ParagraphFormat, while each other property group replaces the current one.
        /// </summary>
        private TableStyleFormat ReadStyleConditionalTableFormattingProperties(XElement tblStylePr)
        {
            var currentTableStyleFormat = new TableStyleFormat(ConvertToTableStyleFormatType(tblStylePr["type"]));

            foreach (var child in tblStylePr.Elements)
            {
                switch (child.Name)
                {
                    case "pPr":
                        OpenXmlReaderHelper.ReadParagraphFormat(child, currentTableStyleFormat.ParagraphFormat, readContext.Theme);
                        break;
                    case "rPr":
                        currentTableStyleFormat.CharacterFormat = OpenXmlReaderHelper.ReadCharacterFormat(child, readContext.Theme);
                        break;
                    case "tblPr":
                        currentTableStyleFormat.TableFormat = OpenXmlReaderHelper.ReadTableFormat(child, true);
                        break;
                    case "trPr":
                        currentTableStyleFormat.RowFormat = OpenXmlReaderHelper.ReadTableRowFormat(child, out TableRowFormat options);
                        break;
                    case "tcPr":
                        currentTableStyleFormat.CellFormat = OpenXmlReaderHelper.ReadTableCellFormat(child);
                        break;
                }
            }

            return currentTableStyleFormat;
        }

        /// <summary>
        /// Maps the style type attribute, with numbering mapped to List.
        /// StylesPartWriter.ConvertFromStyleType is its inverse.
        /// </summary>
        private static StyleType ConvertToStyleType(string value)
        {
            switch (value)
            {
                case "character":
                    return StyleType.Character;
                case "numbering":
                    return StyleType.List;
                case "paragraph":
                case null:
                    return StyleType.Paragraph;
                case "table":
                    return StyleType.Table;
            }
            throw OpenXmlConvert.NotSupported<StyleType>(value);
        }

        /// <summary>
        /// Maps the thirteen tblStylePr type values. Unlike ConvertToStyleType it has no null case,
        /// so a missing type throws.
        /// </summary>
        private static TableStyleFormatType ConvertToTableStyleFormatType(string value)
        {
            switch (value)
            {
                case "wholeTable":
                    return TableStyleFormatType.WholeTable;
                case "firstRow":
                    return TableStyleFormatType.FirstRow;
                case "lastRow":
                    return TableStyleFormatType.LastRow;
                case "firstCol":
                    return TableStyleFormatType.FirstColumn;
                case "lastCol":
                    return TableStyleFormatType.LastColumn;
                case "band1Vert":
                    return TableStyleFormatType.OddBandedColumns;
                case "band2Vert":
                    return TableStyleFormatType.EvenBandedColumns;
                case "band1Horz":
                    return TableStyleFormatType.OddBandedRows;
                case "band2Horz":
                    return TableStyleFormatType.EvenBandedRows;
                case "neCell":
                    return TableStyleFormatType.TopRightCell;
                case "nwCell":
                    return TableStyleFormatType.TopLeftCell;
                case "seCell":
                    return TableStyleFormatType.BottomRightCell;
                case "swCell":
                    return TableStyleFormatType.BottomLeftCell;
            }
            throw OpenXmlConvert.NotSupported<TableStyleFormatType>(value);
        }
    }
}
