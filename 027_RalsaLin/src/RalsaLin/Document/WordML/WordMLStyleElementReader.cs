/*
 * Reads a WordprocessingML styles element into document styles. Each style child is parsed into a
 * paragraph, character, list or table style with its formats and metadata, then registered in a
 * WordMLStyleDefinitionsIn together with its base id. Latent style settings are kept raw in the
 * document's preservation data. After all children are read, the definitions are added to the
 * document, the defaults go into the format cache, list definitions receive the document's styles,
 * and the document-wide default formats are derived from the default paragraph style. Read is the
 * only entry point and makes a fresh reader on each call.
 */
using System;
using System.Collections.Generic;

using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLStyleElementReader
    {
        private readonly WordMLReadContext readContext;

        private readonly WordMLStyleDefinitionsIn styleDefinitions = new WordMLStyleDefinitionsIn();

        /// <summary>
        /// Document.Tag is cast directly, so a tag of another type throws. A null tag yields null,
        /// and the latent styles are then not kept.
        /// </summary>
        private DocumentPreservationData DocumentPreservationData
        {
            get { return (DocumentPreservationData)readContext.Document.Tag; }
        }

        public static WordMLStyleDefinitionsIn Read(WordMLReadContext readContext, XElement styleElement)
        {
            WordMLStyleElementReader reader = new WordMLStyleElementReader(readContext);
            reader.ReadStyleDefinitions(styleElement);
            return reader.styleDefinitions;
        }

        private WordMLStyleElementReader(WordMLReadContext readContext)
        {
            this.readContext = readContext;
        }

        private void ReadStyleDefinitions(XElement styles)
        {
            // Only a styles root is accepted; any other element name throws before anything is
            // read.
            if (styles.Name != "styles")
                throw new InvalidOperationException(Messages.InvalidXmlElement("styles", styles.Name));

            // Children other than latentStyles and style are skipped.
            foreach (XElement styleElement in styles.Elements)
            {
                switch (styleElement.Name)
                {
                    case "latentStyles":
                        DocumentPreservationData data = DocumentPreservationData;
                        if (!ReferenceEquals(data, null))
                            data.PreservedLatentStyles = styleElement.Xml;
                        break;
                    case "style":
                        ReadStyleDefinition(styleElement);
                        break;
                }
            }

            // Fills document.Styles and links base styles; SetStyles below reads document.Styles,
            // so this call must come first.
            styleDefinitions.AddStyles(readContext.Document);

            readContext.Document.FormatCache.SetDefaultCharacterStyle(styleDefinitions.DefaultCharacter);
            readContext.Document.FormatCache.SetDefaultParagraphStyle(styleDefinitions.DefaultParagraph);
            readContext.Document.FormatCache.SetDefaultTableStyle(styleDefinitions.DefaultTable);

            readContext.ListDefinitions.SetStyles(readContext.Document.Styles);

            if (!ReferenceEquals(styleDefinitions.DefaultParagraph, null))
            {
                // Formats are cloned so that later edits to the document defaults do not change
                // the default style, and the reverse.
                readContext.Document.DefaultParagraphFormat =
                    new ParagraphFormat((ParagraphFormatData)styleDefinitions.DefaultParagraph.ParagraphFormat.Data.Clone());
                // The default fonts are written into the style's character format before the
                // clone, so both the style and the document default carry them.
                if (readContext.DefaultFonts.HasValue)
                    styleDefinitions.DefaultParagraph.CharacterFormat.Data.Fonts = readContext.DefaultFonts;
                readContext.Document.DefaultCharacterFormat =
                    new CharacterFormat((CharacterFormatData)styleDefinitions.DefaultParagraph.CharacterFormat.Data.Clone());
            }
            else
            {
                // Without a default paragraph style, the document gets fixed spacing values and
                // its default character format is left as it was.
                readContext.Document.DefaultParagraphFormat =
                    new ParagraphFormat(
                        new ParagraphFormatData
                        {
                            SpaceAfter = 8.0,
                            LineSpacing = 1.08,
                            LineSpacingRule = LineSpacingRule.Multiple
                        });
            }
        }

        private void ReadStyleDefinition(XElement styleElement)
        {
            // Styles without a styleId are skipped entirely, since the id keys every later lookup.
            string id = styleElement["styleId"];
            if (string.IsNullOrEmpty(id))
                return;

            StyleType styleType = WordMLConvert.ToStyleType(styleElement["type"]);
            string name = null;
            string aliases = null;
            string basedOn = null;
            string next = null;
            string link = null;
            // GetValueOrDefault below turns a null result into false, both for the style and for
            // its registration.
            bool? @default = styleElement.AttributeAsBoolean("default", false);
            bool? hide = null;
            int? listLevelNumber = null;
            int? listId = null;
            ParagraphFormatData paragraphFormatData = null;
            CharacterFormatData characterFormatData = null;
            TableFormat tableFormat = null;
            TableRowFormat tableRowFormat = null;
            TableCellFormat tableCellFormat = null;
            IList<TableStyleFormat> conditionalFormats = null;

            foreach (XElement subElement in styleElement.Elements)
            {
                switch (subElement.Name)
                {
                    case "name":
                        name = subElement["val"];
                        break;
                    case "aliases":
                        aliases = subElement["val"];
                        break;
                    case "basedOn":
                        basedOn = subElement["val"];
                        break;
                    case "next":
                        next = subElement["val"];
                        break;
                    case "link":
                        link = subElement["val"];
                        break;
                    case "semiHidden":
                        // A semiHidden element without a val counts as hidden. When the element is
                        // absent, hide stays null rather than false.
                        hide = subElement.GetAttribute<bool>("val") ?? true;
                        break;
                    case "pPr":
                        // Besides the paragraph formatting, this yields the list id and level that
                        // CreateParagraphStyle and CreateListStyle use.
                        paragraphFormatData = WordMLReaderHelper.ReadParagraphFormatData(subElement,
                            out listLevelNumber, out listId);
                        break;
                    case "rPr":
                        characterFormatData = WordMLReaderHelper.ReadCharacterFormatData(subElement);
                        break;
                    case "tblPr":
                        tableFormat = WordMLReaderHelper.ReadTableFormat(subElement, true);
                        break;
                    case "trPr":
                        tableRowFormat = WordMLReaderHelper.ReadTableRowFormat(subElement);
                        break;
                    case "tcPr":
                        tableCellFormat = WordMLReaderHelper.ReadTableCellFormat(subElement);
                        break;
                    // Every tblStylePr is kept, in document order; the list is created only when
                    // the first one appears.
                    case "tblStylePr":
                        if (conditionalFormats == null)
                            conditionalFormats = new List<TableStyleFormat>();
                        conditionalFormats.Add(
                            WordMLReaderHelper.ReadStyleConditionalTableFormattingProperties(subElement));
                        break;
                }
            }

            // A style without a name element is named after its id.
            string styleName = !string.IsNullOrEmpty(name) ? name : id;
            Style style = null;

            switch (styleType)
            {
                case StyleType.Paragraph:
                    style = CreateParagraphStyle(styleName, paragraphFormatData, characterFormatData, listLevelNumber, listId);
                    break;
                case StyleType.Character:
                    style = CreateCharacterStyle(styleName, characterFormatData);
                    break;
                case StyleType.List:
                    WordMLReader.ValidateLicense(readContext.Document);
                    style = CreateListStyle(styleName, id, @default, listId);
                    break;
                case StyleType.Table:
                    style = CreateTableStyle(styleName, paragraphFormatData, characterFormatData,
                        tableFormat, tableRowFormat, tableCellFormat, conditionalFormats);
                    break;
            }

            // Metadata is set the same way for every style type; UnhideWhenUsed is always set to
            // true.
            style.Id = id;
            style.Default = @default.GetValueOrDefault();
            style.Aliases = aliases;
            style.Next = next;
            style.Link = link;
            style.SemiHidden = hide;
            style.UnhideWhenUsed = true;

            // Registers the style under its id with the raw basedOn id. Base links are resolved
            // later, in AddStyles.
            styleDefinitions.Add(id, style, basedOn, @default.GetValueOrDefault());
        }

        private Style CreateParagraphStyle(
            string name,
            ParagraphFormatData paragraphFormatData,
            CharacterFormatData characterFormatData,
            int? listLevelNumber,
            int? listId)
        {
            ParagraphStyle style = new ParagraphStyle(name);

            if (!ReferenceEquals(paragraphFormatData, null))
                style.ParagraphFormat = new ParagraphFormat(paragraphFormatData);

            if (!ReferenceEquals(characterFormatData, null))
                style.CharacterFormat = new CharacterFormat(characterFormatData);

            // A list id alone attaches that list. A level alone leaves StyleInstance null and only
            // sets the level.
            if (listId != null || listLevelNumber != null)
            {
                ListFormat listFormat = style.ListFormat;
                listFormat.StyleInstance = listId != null ? readContext.ListDefinitions.GetList(listId.Value) : null;
                // Levels outside 0 to 8 are ignored, so a level of 9 leaves the style's current
                // level unchanged.
                if (!ReferenceEquals(listLevelNumber, null) && listLevelNumber >= 0 && listLevelNumber <= 8)
                    listFormat.ListLevelNumber = listLevelNumber.Value;
            }

            return style;
        }

        private Style CreateCharacterStyle(string name, CharacterFormatData characterFormatData)
        {
            CharacterStyle style = new CharacterStyle(name);

            if (!ReferenceEquals(characterFormatData, null))
                style.CharacterFormat = new CharacterFormat(characterFormatData);

            return style;
        }

        private Style CreateListStyle(string name, string id, bool? @default, int? listId)
        {
            // Reuses the ListStyle behind the list id, or the document's NoList style for a
            // default style without a list id. A new ListStyle replaces it when none is found, or
            // when its Name is already set to something other than this style's id. For example,
            // id MyList with a found style named MyList is reused, while one named OtherList is
            // replaced. A reused style is then renamed to the display name.
            ListStyle listStyle = null;
            if (listId != null)
                listStyle = readContext.ListDefinitions.GetList(listId.Value)?.style;
            else if (@default == true)
                listStyle = readContext.Document.Styles.NoList;

            if (listStyle == null || (listStyle.Name != null && listStyle.Name != id))
                listStyle = new ListStyle();

            listStyle.Name = name;
            return listStyle;
        }

        private Style CreateTableStyle(
            string styleName,
            ParagraphFormatData paragraphFormatData,
            CharacterFormatData characterFormatData,
            TableFormat tableFormat,
            TableRowFormat tableRowFormat,
            TableCellFormat tableCellFormat,
            IList<TableStyleFormat> conditionalFormats)
        {
            // Each format is applied only when its element was present, so absent parts keep the
            // new style's own formats.
            RalsaLin.Document.Tables.TableStyle style = new RalsaLin.Document.Tables.TableStyle(styleName);

            if (!ReferenceEquals(paragraphFormatData, null))
                style.ParagraphFormat = new ParagraphFormat(paragraphFormatData);

            if (!ReferenceEquals(characterFormatData, null))
                style.CharacterFormat = new CharacterFormat(characterFormatData);

            if (tableFormat != null)
                style.TableFormat = tableFormat;

            if (tableRowFormat != null)
                style.RowFormat = tableRowFormat;

            if (tableCellFormat != null)
                style.CellFormat = tableCellFormat;

            // Conditional formats are appended in the order their elements appeared.
            if (conditionalFormats != null)
            {
                foreach (TableStyleFormat conditionalFormat in conditionalFormats)
                {
                    style.ConditionalFormats.Add(conditionalFormat);
                }
            }

            return style;
        }
    }
}
