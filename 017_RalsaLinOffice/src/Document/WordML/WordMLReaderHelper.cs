/*
 * Reads WordML property elements (paragraph, run, table, row, cell, page setup and field
 * instructions) into the document model's format and setup objects. Most readers walk an element's
 * direct children once, switch on the child name and ignore names they do not know, so a repeated
 * child overwrites the earlier value. Raw attribute values are turned into points along the way:
 * twips go through WordMLConvert.ToPoints, half-points and eighths of a point are divided here.
 * The table readers start from a null format and pass it by ref to Util.GetInstance only when a
 * recognised child needs it, so a null result can mean nothing was set. The shorter overloads
 * forward to the full readers and discard the out values they do not need.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.OpenXml.Xml;

#nullable enable

namespace RalsaLin.Office.Document.WordML
{
    /// <summary>
    /// Utility methods for reading WordML objects.
    /// </summary>
    internal static class WordMLReaderHelper
    {
        /// <summary>
        /// Only space and tab are trimmed and split on in CreateFieldFromInstructionString; other
        /// whitespace such as line breaks stays inside the instruction text.
        /// </summary>
        private static readonly char[] whitespaceChars = new char[] { ' ', '\t' };
        /// <summary>
        /// Builds paragraph data from a pPr element and reports, through out parameters, what does
        /// not belong in ParagraphFormatData: the paragraph and run style ids, the list level and
        /// list id, any nested run formatting, and whether a section break was read.
        /// </summary>
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Func<XElement, bool>? readSectionProperties, out string? styleId, out int? listLevelNumber, out int? listId, out CharacterFormatData? characterFormatData, out string? chStyleId, out bool breakSections)
        {
            // Every out value is reset first, so callers get null or false for each property
            // element that is absent.
            chStyleId = null;
            styleId = default;
            listLevelNumber = listId = default;
            characterFormatData = default;
            breakSections = default;
            var paragraphFormatData = new ParagraphFormatData();
            // Children are visited in document order, so if the same element appears twice the
            // later one wins; unknown names fall through the switch untouched.
            foreach (var pPrChildElement in pPr.Elements)
            {
                switch (pPrChildElement.Name)
                {
                    case "pStyle":
                        styleId = pPrChildElement["val"];
                        break;
                    case "jc":
                        paragraphFormatData.Alignment = WordMLConvert.ToHorizontalAlignment(pPrChildElement["val"]);
                        break;
                    case "ind":
                        ReadIndentation(pPrChildElement, paragraphFormatData);
                        break;
                    case "sectPr":
                        // Section properties are read only when a callback is supplied. The
                        // overloads below pass null, so there a nested sectPr is skipped and
                        // breakSections stays false. The callback's bool result is not used.
                        if (readSectionProperties == null)
                            break;
                        breakSections = true;
                        readSectionProperties(pPrChildElement);
                        break;
                    case "outlineLvl":
                        paragraphFormatData.OutlineLevel = WordMLConvert.ToOutlineLevel(pPrChildElement.AttributeAsInt("val"));
                        break;
                    case "spacing":
                        ReadSpacing(pPrChildElement, paragraphFormatData);
                        break;
                    case "contextualSpacing":
                        // Toggle elements pass true as the default to AttributeAsBoolean, so a
                        // bare element such as keepNext with no val attribute turns the property
                        // on.
                        paragraphFormatData.NoSpaceBetweenParagraphsOfSameStyle = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "keepNext":
                        paragraphFormatData.KeepWithNext = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "keepLines":
                        paragraphFormatData.KeepLinesTogether = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "pageBreakBefore":
                        paragraphFormatData.PageBreakBefore = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "widowControl":
                        paragraphFormatData.WidowControl = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "bidi":
                        paragraphFormatData.RightToLeft = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "pBdr":
                        // Border kinds outside ParagraphFormat.supportedBorderTypes are dropped by
                        // ReadBorders.
                        paragraphFormatData.Borders = ReadBorders(pPrChildElement, ParagraphFormat.supportedBorderTypes);
                        break;
                    case "listPr":
                        // List membership goes to the out parameters, not into the paragraph data.
                        ReadListPrElement(pPrChildElement, out listLevelNumber, out listId);
                        break;
                    case "tabs":
                        paragraphFormatData.Tabs = ReadTabs(pPrChildElement);
                        break;
                    case "shd":
                        paragraphFormatData.Shading = ReadShading(pPrChildElement);
                        break;
                    case "rPr":
                        // A run-properties child inside pPr produces separate character data, and
                        // its own rStyle id comes back through chStyleId rather than styleId.
                        characterFormatData = ReadCharacterFormatData(pPrChildElement, out chStyleId);
                        break;
                    case "suppressAutoHyphens":
                        paragraphFormatData.SuppressAutoHyphens = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "suppressLineNumbers":
                        paragraphFormatData.SuppressLineNumbers = pPrChildElement.AttributeAsBoolean("val", true);
                        break;
                }
            }
            return paragraphFormatData;
        }

        /// <summary>
        /// Used where only list information is needed; style ids, nested run formatting and section
        /// properties are discarded.
        /// </summary>
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, out int? listLevelNumber, out int? listId)
        {
            return ReadParagraphFormatData(pPr, null, out _, out listLevelNumber, out listId, out _, out _, out _);
        }

        /// <summary>
        /// Used where only the paragraph style id is needed besides the data.
        /// </summary>
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, out string? styleId)
        {
            return ReadParagraphFormatData(pPr, null, out styleId, out _, out _, out _, out _, out _);
        }

        /// <summary>
        /// Reads only the paragraph data; every out value is discarded.
        /// </summary>
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr)
        {
            return ReadParagraphFormatData(pPr, out _);
        }

        /// <summary>
        /// Reads pPr straight into an existing ParagraphFormat and returns true only when a sectPr
        /// child was handed to readSectionProperties.
        /// </summary>
        public static bool ReadParagraphFormat(XElement paraFormatElement, ParagraphFormat format, Func<XElement, bool>? readSectionProperties, out string? styleId, out int? listLevelNumber, out int? numId, out CharacterFormat? characterFormat, out string? chStyleId)
        {
            var paragraphFormatData = ReadParagraphFormatData(paraFormatElement, readSectionProperties, out styleId, out listLevelNumber, out numId, out CharacterFormatData? chFormatData, out chStyleId, out bool breakSections);
            // A CharacterFormat is created only when a nested rPr was present; otherwise the out
            // value is null.
            characterFormat = chFormatData != null
                ? new CharacterFormat(chFormatData)
                : null;

            // SetData runs even when pPr had no recognised children, so format then receives a
            // freshly constructed ParagraphFormatData.
            format.SetData(paragraphFormatData);

            return breakSections;
        }

        /// <summary>
        /// Convenience form with no section callback; nothing besides the format is reported.
        /// </summary>
        public static void ReadParagraphFormat(XElement pPr, ParagraphFormat format)
        {
            ReadParagraphFormat(pPr, format, null, out _, out _, out _, out _, out _);
        }
        /// <summary>
        /// Reads an rPr element into character data and returns the rStyle id, if any, through
        /// styleId.
        /// </summary>
        public static CharacterFormatData ReadCharacterFormatData(XElement rPr, out string? styleId, CharacterFormatData? inheritedFormatData = null)
        {
            styleId = null;

            // Starting from the inherited data means any property without a matching child keeps
            // its inherited value.
            var characterFormatData = inheritedFormatData ?? new CharacterFormatData();
            foreach (var rPrChildElement in rPr.Elements)
            {
                switch (rPrChildElement.Name)
                {
                    case "caps":
                        characterFormatData.AllCaps = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "b":
                        characterFormatData.Bold = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "bdr":
                        characterFormatData.Border = ToSingleBorder(rPrChildElement, false);
                        break;
                    case "dstrike":
                        characterFormatData.DoubleStrikethrough = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "color":
                        characterFormatData.FontColor = WordMLConvert.ToColor(rPrChildElement["val"], true);
                        break;
                    case "rFonts":
                        characterFormatData.Fonts = ReadFonts(rPrChildElement);
                        break;
                    case "vanish":
                        characterFormatData.Hidden = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "highlight":
                        characterFormatData.HighlightColor = WordMLConvert.ToHighlightColor(rPrChildElement["val"]);
                        break;
                    case "shd":
                        characterFormatData.Shading = ReadShading(rPrChildElement);
                        break;
                    case "i":
                        characterFormatData.Italic = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "kern":
                        // kern is given in half-points, so a val of 24 becomes 12.
                        characterFormatData.Kerning = rPrChildElement.AttributeAsInt("val") / 2.0;
                        break;
                    case "position":
                        // position also uses half-points: a val of -6 becomes -3.
                        characterFormatData.Position = rPrChildElement.AttributeAsInt("val") / 2.0;
                        break;
                    case "w":
                        // The result of FromPercent, called with 100.0 as its other argument, is
                        // scaled by 100 and truncated to int, so a fraction of 0.9 becomes a
                        // Scaling of 90.
                        characterFormatData.Scaling = (int)(WordMLConvert.FromPercent(rPrChildElement["val"], 100.0) * 100);
                        break;
                    case "sz":
                        // sz is in half-points: 24 becomes a 12 point size.
                        characterFormatData.Size = rPrChildElement.GetAttribute<double>("val") / 2;
                        break;
                    case "smallCaps":
                        characterFormatData.SmallCaps = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "spacing":
                        // Character spacing is stored in twips and converted to points.
                        characterFormatData.Spacing = WordMLConvert.ToPoints(rPrChildElement["val"], LengthUnit.Twip);
                        break;
                    case "strike":
                        characterFormatData.Strikethrough = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "rStyle":
                        styleId = rPrChildElement["val"];
                        break;
                    case "vertAlign":
                        ReadCharacterFormatVerticalAlignment(rPrChildElement, characterFormatData);
                        break;
                    case "u":
                        ReadCharacterFormatUnderline(rPrChildElement, characterFormatData);
                        break;
                    case "rtl":
                        characterFormatData.RightToLeft = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "cs":
                        characterFormatData.ComplexScript = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "lang":
                        // Each of the three language attributes is applied only when non-empty; a
                        // primary language that CultureInfoProvider does not resolve leaves the
                        // current Language unchanged.
                        var languageName = rPrChildElement["val"];
                        var langInfo = !string.IsNullOrEmpty(languageName)
                                            ? CultureInfoProvider.GetCultureInfo(languageName)
                                            : null;
                        if (langInfo != null)
                        {
                            characterFormatData.Language = langInfo;
                        }

                        // The complex-script and East Asian languages are kept as the raw
                        // attribute strings, not as culture objects.
                        var complexScriptLanguage = rPrChildElement["bidi"];
                        if (!string.IsNullOrEmpty(complexScriptLanguage))
                        {
                            characterFormatData.ComplexScriptLanguage = complexScriptLanguage;
                        }

                        var eastAsianLanguage = rPrChildElement["fareast"];
                        if (string.IsNullOrEmpty(eastAsianLanguage))
                            break;

                        characterFormatData.EastAsianLanguage = eastAsianLanguage;
                        break;
                    case "shadow":
                        // The shadow element is kept as raw XML without namespaces rather than
                        // parsed.
                        characterFormatData.Shadow = rPrChildElement.XmlWithoutNamespaces;
                        break;
                    case "noProof":
                        characterFormatData.NoProof = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "specVanish":
                        characterFormatData.SpecVanish = rPrChildElement.AttributeAsBoolean("val", true);
                        break;
                }
            }
            return characterFormatData;
        }

        public static CharacterFormatData ReadCharacterFormatData(XElement rPr)
        {
            return ReadCharacterFormatData(rPr, out _);
        }

        /// <summary>
        /// Wraps ReadCharacterFormatData; the inherited format's Data, if given, is the starting
        /// point for the result.
        /// </summary>
        public static CharacterFormat ReadCharacterFormat(XElement characterFormatElement, out string? styleId, CharacterFormat? inheritedCharacterFormat = null)
        {
            return new CharacterFormat(ReadCharacterFormatData(characterFormatElement, out styleId, inheritedCharacterFormat?.Data));
        }

        /// <summary>
        /// Reads run formatting and discards the rStyle id.
        /// </summary>
        public static CharacterFormat ReadCharacterFormat(XElement rPr)
        {
            return ReadCharacterFormat(rPr, out _);
        }

        /// <summary>
        /// Reads a tblPr element. styleId gets the tblStyle value, and styleOptions gets the
        /// tblLook flags or, without tblLook, a default set.
        /// </summary>
        public static TableFormat? ReadTableFormat(XElement tableFormatElement, bool isInsideStyle, out string? styleId, out TableStyleOptions styleOptions)
        {
            // Stays null until a branch passes it by ref to Util.GetInstance; with a style set and
            // no other recognised children the method can return null.
            TableFormat? tableFormat = null;
            styleId = null;
            // Default used when no tblLook child exists: first row, first column and banded rows.
            styleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;
            // tblOverlap is only remembered here and applied after the loop, since tblpPr may come
            // after it.
            var noTableOverlap = false;
            foreach (var tablePropertiesChildElement in tableFormatElement.Elements)
            {
                switch (tablePropertiesChildElement.Name)
                {
                    case "jc":
                        var tableAlignment = WordMLConvert.ToHorizontalAlignment(tablePropertiesChildElement["val"]);
                        //  Only left, center and right are supported.
                        if (tableAlignment != HorizontalAlignment.Left && tableAlignment != HorizontalAlignment.Center && tableAlignment != HorizontalAlignment.Right)
                            break;
                        Util.GetInstance(ref tableFormat).Alignment = tableAlignment;
                        break;
                    case "tblLayout":
                        // Any type other than "fixed", including a missing attribute, means the
                        // table resizes to its contents.
                        Util.GetInstance(ref tableFormat).AutomaticallyResizeToFitContents = tablePropertiesChildElement["type"] != "fixed";
                        break;
                    case "shd":
                        Util.GetInstance(ref tableFormat).Shading = ReadShading(tablePropertiesChildElement);
                        break;
                    case "tblBorders":
                        ReadBorders(tablePropertiesChildElement, Util.GetInstance(ref tableFormat).Borders, false);
                        break;
                    case "tblCellMar":
                        Util.GetInstance(ref tableFormat).DefaultCellPadding = ReadTableCellMargin(tablePropertiesChildElement);
                        break;
                    case "tblCellSpacing":
                        // The setter only runs for dxa widths, so a non-dxa cell spacing or indent
                        // does not make the format exist.
                        ReadPointTableWidth(tablePropertiesChildElement, value => Util.GetInstance(ref tableFormat).DefaultCellSpacing = value);
                        break;
                    case "tblInd":
                        ReadPointTableWidth(tablePropertiesChildElement, value => Util.GetInstance(ref tableFormat).IndentFromLeft = value);
                        break;
                    case "tblpPr":
                        ReadTablePositioning(tablePropertiesChildElement, Util.GetInstance(ref tableFormat).Positioning);
                        break;
                    case "tblOverlap":
                        noTableOverlap = tablePropertiesChildElement["val"] == "never";
                        break;
                    case "tblW":
                        Util.GetInstance(ref tableFormat).PreferredWidth = ReadTableWidth(tablePropertiesChildElement);
                        break;
                    case "tblStyle":
                        styleId = tablePropertiesChildElement["val"];
                        break;
                    case "tblLook":
                        // A tblLook replaces the default options entirely rather than adding to
                        // them.
                        styleOptions = ReadTableLook(tablePropertiesChildElement);
                        break;
                    case "tblStyleRowBandSize":
                        Util.GetInstance(ref tableFormat).RowBandSize = tablePropertiesChildElement.AttributeAsInt("val");
                        break;
                    case "tblStyleColBandSize":
                        Util.GetInstance(ref tableFormat).ColumnBandSize = tablePropertiesChildElement.AttributeAsInt("val");
                        break;
                    case "bidiVisual":
                        Util.GetInstance(ref tableFormat).RightToLeft = tablePropertiesChildElement.AttributeAsBoolean("val", true);
                        break;
                }
            }

            // A table that is neither inside a style nor linked to one turns its unset borders
            // into explicit none borders; this also makes tableFormat non-null.
            if (string.IsNullOrEmpty(styleId) && !isInsideStyle)
            {
                Util.GetInstance(ref tableFormat).Borders.SetNullBordersToNone();
            }

            // The && short-circuits, so when the flag is false no format is created here;
            // otherwise overflow is turned off only when positioning data exists.
            if (noTableOverlap && Util.GetInstance(ref tableFormat).HasTablePositioning)
            {
                Util.GetInstance(ref tableFormat).Positioning.AllowOverflow = false;
            }

            return tableFormat;
        }

        public static TableFormat? ReadTableFormat(XElement tblPr, bool isInsideStyle)
        {
            return ReadTableFormat(tblPr, isInsideStyle, out _, out _);
        }

        /// <summary>
        /// Reads a trPr element; returns null when it has none of the handled children.
        /// </summary>
        public static TableRowFormat? ReadTableRowFormat(XElement tableRowFormatElement)
        {
            TableRowFormat? tableRowFormat = null;
            foreach (var trPrChildElement in tableRowFormatElement.Elements)
            {
                switch (trPrChildElement.Name)
                {
                    case "gridBefore":
                        Util.GetInstance(ref tableRowFormat).GridBefore = trPrChildElement.AttributeAsInt("val");
                        break;
                    case "gridAfter":
                        Util.GetInstance(ref tableRowFormat).GridAfter = trPrChildElement.AttributeAsInt("val");
                        break;
                    case "wBefore":
                        Util.GetInstance(ref tableRowFormat).WBefore = ReadTableWidth(trPrChildElement);
                        break;
                    case "wAfter":
                        Util.GetInstance(ref tableRowFormat).WAfter = ReadTableWidth(trPrChildElement);
                        break;
                    case "cantSplit":
                        // cantSplit is inverted: cantSplit with no val gives AllowBreakAcrossPages
                        // false.
                        Util.GetInstance(ref tableRowFormat).AllowBreakAcrossPages = !trPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "trHeight":
                        Util.GetInstance(ref tableRowFormat).Height = ToTableRowHeight(trPrChildElement);
                        break;
                    case "tblHeader":
                        Util.GetInstance(ref tableRowFormat).RepeatOnEachPage = trPrChildElement.AttributeAsBoolean("val", true);
                        break;
                }
            }
            return tableRowFormat;
        }
        /// <summary>
        /// Reads a tcPr element. Merge and span information go to mergeState, which is built even
        /// when the returned format is null.
        /// </summary>
        public static TableCellFormat? ReadTableCellFormat(XElement tableCellFormatElement, out MergeState mergeState)
        {
            TableCellFormat? tableCellFormat = null;
            // Without vmerge, hmerge or gridSpan children, mergeState holds no merge and a span of
            // one cell.
            Merge horizontalMerge = Merge.None;
            Merge verticalMerge = Merge.None;
            int spanCount = 1;
            foreach (var tcPrChildElement in tableCellFormatElement.Elements)
            {
                switch (tcPrChildElement.Name)
                {
                    case "shd":
                        Util.GetInstance(ref tableCellFormat).Shading = ReadShading(tcPrChildElement);
                        break;
                    case "tcBorders":
                        ReadBorders(tcPrChildElement, Util.GetInstance(ref tableCellFormat).Borders, true);
                        break;
                    case "tcFitText":
                        Util.GetInstance(ref tableCellFormat).FitText = tcPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "tcMar":
                        Util.GetInstance(ref tableCellFormat).Padding = ReadTableCellMargin(tcPrChildElement);
                        break;
                    case "tcW":
                        Util.GetInstance(ref tableCellFormat).PreferredWidth = ReadTableWidth(tcPrChildElement);
                        break;
                    case "textDirection":
                        Util.GetInstance(ref tableCellFormat).TextDirection = WordMLConvert.ToTableCellTextDirection(tcPrChildElement["val"]);
                        break;
                    case "vAlign":
                        Util.GetInstance(ref tableCellFormat).VerticalAlignment = WordMLConvert.ToVerticalAlignment(tcPrChildElement["val"]);
                        break;
                    case "noWrap":
                        Util.GetInstance(ref tableCellFormat).WrapText = !tcPrChildElement.AttributeAsBoolean("val", true);
                        break;
                    case "vmerge":
                        // Only "restart" opens a merge; any other value, including a missing one,
                        // continues the merge from the previous cell.
                        verticalMerge = tcPrChildElement["val"] == "restart" ? Merge.First : Merge.Previous;
                        break;
                    case "hmerge":
                        horizontalMerge = tcPrChildElement["val"] == "restart" ? Merge.First : Merge.Previous;
                        break;
                    case "gridSpan":
                        // gridSpan overwrites the default span of 1 with the attribute value.
                        spanCount = tcPrChildElement.AttributeAsInt("val");
                        break;
                }
            }
            mergeState = new MergeState(verticalMerge, horizontalMerge, spanCount);
            return tableCellFormat;
        }
        public static TableCellFormat? ReadTableCellFormat(XElement tcPr)
        {
            return ReadTableCellFormat(tcPr, out _);
        }

        /// <summary>
        /// Reads one conditional table style block; the type attribute picks which part of the
        /// table it formats.
        /// </summary>
        public static TableStyleFormat? ReadStyleConditionalTableFormattingProperties(XElement tblStylePr)
        {
            // An unknown or missing type makes the converter throw before any child is read.
            var styleFormat = new TableStyleFormat(ConvertToTableStyleFormatType(tblStylePr["type"]));
            foreach (var item in tblStylePr.Elements)
            {
                switch (item.Name)
                {
                    case "pPr":
                        // Paragraph properties are written into the existing ParagraphFormat,
                        // while the other parts are replaced by newly read objects, which may be
                        // null.
                        ReadParagraphFormat(item, styleFormat.ParagraphFormat);
                        break;
                    case "rPr":
                        styleFormat.CharacterFormat = ReadCharacterFormat(item);
                        break;
                    case "tblPr":
                        styleFormat.TableFormat = ReadTableFormat(item, true);
                        break;
                    case "trPr":
                        styleFormat.RowFormat = ReadTableRowFormat(item);
                        break;
                    case "tcPr":
                        styleFormat.CellFormat = ReadTableCellFormat(item);
                        break;
                }
            }
            return styleFormat;
        }

        /// <summary>
        /// Maps the conditional-format type names; any value not listed throws the exception built
        /// by WordMLConvert.NotSupported.
        /// </summary>
        private static TableStyleFormatType ConvertToTableStyleFormatType(string value)
        {
            return value switch
            {
                "wholeTable" => TableStyleFormatType.WholeTable,
                "firstRow" => TableStyleFormatType.FirstRow,
                "lastRow" => TableStyleFormatType.LastRow,
                "firstCol" => TableStyleFormatType.FirstColumn,
                "lastCol" => TableStyleFormatType.LastColumn,
                "band1Vert" => TableStyleFormatType.OddBandedColumns,
                "band2Vert" => TableStyleFormatType.EvenBandedColumns,
                "band1Horz" => TableStyleFormatType.OddBandedRows,
                "band2Horz" => TableStyleFormatType.EvenBandedRows,
                "neCell" => TableStyleFormatType.TopRightCell,
                "nwCell" => TableStyleFormatType.TopLeftCell,
                "seCell" => TableStyleFormatType.BottomRightCell,
                "swCell" => TableStyleFormatType.BottomLeftCell,
                _ => throw WordMLConvert.NotSupported<TableStyleFormatType>(value),
            };
        }

        /// <summary>
        /// Applies pgSz attributes to the page setup; each attribute is applied only when present
        /// or parseable.
        /// </summary>
        public static void ReadPageSize(XElement item, PageSetup pageSetup)
        {
            var orientation = item["orient"];
            // Orientation is changed only when orient is present.
            if (orientation != null)
                pageSetup.Orientation = WordMLConvert.ToOrientation(orientation);

            SetFromTwipSafe(item, "w", val => pageSetup.PageWidth = val);
            SetFromTwipSafe(item, "h", val => pageSetup.PageHeight = val);

            // -1 marks a missing or unreadable code, leaving paperType unchanged.
            var paperType = item.AttributeAsInt("code", -1);
            if (paperType != -1)
                pageSetup.paperType = paperType;
        }

        /// <summary>
        /// Sets the value from a twip attribute; an empty attribute (e.g. no w and h in the pgSz element)
        /// sets the value to zero.
        /// </summary>
        private static void SetFromTwipSafe(XElement item, string attributeName, Action<double> setValue)
        {
            // An empty attribute is treated as zero.
            if (item[attributeName] == string.Empty)
            {
                setValue(0);
            }
            else if (WordMLConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out double val))
            {
                // A non-empty value that TryToPoints cannot parse leaves the target untouched;
                // SetFromTwip does not check for the empty string and leaves that case to
                // TryToPoints.
                setValue(val);
            }
        }

        /// <summary>
        /// Each margin is read separately, so margins absent from the element keep their current
        /// values and empty ones become zero.
        /// </summary>
        public static void ReadMargins(XElement item, PageMargins pageMargins)
        {
            SetFromTwipSafe(item, "top", val => pageMargins.Top = val);
            SetFromTwipSafe(item, "right", val => pageMargins.Right = val);
            SetFromTwipSafe(item, "bottom", val => pageMargins.Bottom = val);
            SetFromTwipSafe(item, "left", val => pageMargins.Left = val);
            SetFromTwipSafe(item, "header", val => pageMargins.Header = val);
            SetFromTwipSafe(item, "footer", val => pageMargins.Footer = val);
            SetFromTwipSafe(item, "gutter", val => pageMargins.Gutter = val);
        }

        /// <summary>
        /// A count-by of 0 or a missing one turns line numbering off, and then none of the other
        /// attributes are read.
        /// </summary>
        public static void ReadLineNumberOptions(XElement item, PageSetup pageSetup)
        {
            var count = item.AttributeAsInt("count-by", 0);
            if (count > 0)
            {
                pageSetup.LineNumberCountBy = count;
                // start is stored one lower than the first number shown: start="0" gives a
                // LineStartingNumber of 1.
                pageSetup.LineStartingNumber = item.AttributeAsInt("start", 0) + 1;
                SetFromTwip(item, "distance", value => pageSetup.LineNumberDistanceFromText = value);
                pageSetup.LineNumberRestartSetting = WordMLConvert.ToLineNumberRestartSetting(item["restart"]);
            }
        }

        /// <summary>
        /// Reads a cols element either as evenly spaced columns or as an explicit list of col
        /// children; the separator line flag applies in both cases.
        /// </summary>
        public static void ReadPageColumns(XElement colsElement, PageSetup pageSetup)
        {
            bool lineBetween = colsElement.AttributeAsBoolean("sep", false);
            if (colsElement.AttributeAsBoolean("equalWidth", false))
            {
                var numCol = colsElement.AttributeAsInt("num", 1);
                // With num of 1 or less the existing TextColumns collection is kept, and the
                // spacing below is applied to it.
                if (numCol > 1)
                {
                    pageSetup.TextColumns = new TextColumnCollection(numCol);
                }

                SetFromTwip(colsElement, "space", value =>
                {
                    pageSetup.TextColumns.SpaceAfter = value;
                });
            }
            else
            {
                //  Reads col elements
                var columns = new List<double>();
                foreach (var item in colsElement.Elements)
                {
                    if (item.Name != "col")
                        continue;

                    // Width and space stay 0 when an attribute is missing or unparseable.
                    double width = 0;
                    double space = 0;
                    SetFromTwip(item, "w", value => width = value);
                    SetFromTwip(item, "space", value => space = value);
                    // Values are stored flat as width, space pairs; the loop after them reads
                    // index i*2 and i*2+1.
                    columns.Add(width);
                    // A negative space is stored as 0.
                    columns.Add(space > 0 ? space : 0);
                }

                // Without any col children a single column of the fixed 9406-twip width is
                // created, so the collection is never empty.
                if (columns.Count == 0)
                {
                    var width = LengthUnitConverter.Convert(9406, LengthUnit.Twip, LengthUnit.Point);
                    columns.Add(width);
                    columns.Add(0);
                }

                // Each stored pair becomes one column: two col elements give four entries and two
                // columns.
                var textColumns = pageSetup.TextColumns = new TextColumnCollection(columns.Count / 2)
                {
                    EvenlySpaced = false
                };
                for (var i = 0; i < textColumns.Count; i++)
                {
                    TextColumn column = textColumns[i];
                    column.Width = columns[i * 2];
                    column.SpaceAfter = columns[i * 2 + 1];
                }
            }

            // Set last because either branch above may have replaced pageSetup.TextColumns.
            pageSetup.TextColumns.LineBetween = lineBetween;
        }

        /// <summary>
        /// Returns null when every font attribute is absent and FontsData reports itself empty.
        /// </summary>
        public static FontsData? ReadFonts(XElement item)
        {
            var fonts = new FontsData(
                    WordMLConvert.ToFontHint(item["hint"]),
                    item["ascii"],
                    item["h-ansi"],
                    item["fareast"],
                    item["cs"]);
            return fonts.IsEmpty ? default(FontsData?) : fonts;
        }

        /// <summary>
        /// A grid column width in twips becomes a TableColumn width in points.
        /// </summary>
        public static TableColumn ReadTableColumn(XElement tableColumnElement)
        {
            return new TableColumn(WordMLConvert.ToPoints(tableColumnElement["w"], LengthUnit.Twip));
        }

        /// <summary>
        /// Reads only borders and default cell padding; returns null when neither child is present.
        /// </summary>
        public static TableOverrideFormat? ReadTableOverrideFormat(XElement tableOverrideFormatElement)
        {
            TableOverrideFormat? tableOverrideFormat = null;
            foreach (var tblStylePrChildElement in tableOverrideFormatElement.Elements)
            {
                switch (tblStylePrChildElement.Name)
                {
                    case "tblBorders":
                        ReadBorders(tblStylePrChildElement, Util.GetInstance(ref tableOverrideFormat).Borders, false);
                        break;
                    case "tblCellMar":
                        Util.GetInstance(ref tableOverrideFormat).DefaultCellPadding = ReadTableCellMargin(tblStylePrChildElement);
                        break;
                }
            }
            return tableOverrideFormat;
        }

        /// <summary>
        /// Creates the cell on first use and adds it to cells; because cell is passed by ref, later
        /// calls reuse the same cell instead of adding another.
        /// </summary>
        public static TableCell GetOrAddTableCell(TableCellCollection cells, ref TableCell? cell)
        {
            if (cell == null)
            {
                cell = new TableCell(cells.Parent.Document);
                cells.Add(cell);
            }
            return cell;
        }

        /// <summary>
        /// Applies page numbering attributes; each is applied only when present and in range.
        /// </summary>
        public static void ReadPageNumberType(XElement item, PageSetup pageSetup)
        {
            // -1 is the missing marker, so start="0" is still applied.
            var startValue = item.AttributeAsInt("start", -1);
            if (startValue > -1)
            {
                pageSetup.PageStartingNumber = startValue;
            }
            string? style = item["fmt"];
            if (!string.IsNullOrEmpty(style))
            {
                pageSetup.PageNumberStyle = WordMLConvert.ToNumberStyle(style);
            }
            var chapStyle = item.AttributeAsInt("chap-style", -1);
            // Only chapter heading style indexes 1 through 9 are accepted; other values are
            // ignored.
            if (chapStyle > 0 && chapStyle < 10)
            {
                pageSetup.ChapterHeadingStyleIndex = chapStyle;
            }
            string? chapSep = item["chap-sep"];
            if (!string.IsNullOrEmpty(chapSep))
            {
                pageSetup.ChapterSeparatorType = WordMLConvert.ToChapterSeparatorType(chapSep);
            }
        }

        /// <summary>
        /// Reads page border placement and the border lines themselves.
        /// </summary>
        public static void ReadPageBorders(XElement pgBorders, PageSetup pageSetup)
        {
            // Only "back" changes the z-order; any other value or none leaves it as it was.
            if (pgBorders["z-order"] == "back")
            {
                pageSetup.PageBorders.AlwaysDisplayInFront = false;
            }

            // Values other than the two listed leave both first-page options unchanged.
            switch (pgBorders["display"])
            {
                case "first-page":
                    pageSetup.PageBorders.ApplyToFirstPageOnly = true;
                    break;
                case "not-first-page":
                    pageSetup.PageBorders.ApplyToAllExceptFirstPage = true;
                    break;
            }

            // A missing offset-from also differs from "page", so borders are then measured from
            // the text.
            if (pgBorders["offset-from"] != "page")
            {
                pageSetup.PageBorders.MeasureFromEdgeOfPage = false;
            }

            // The borders are limited to the same supported types as paragraph borders.
            pageSetup.pageBordersData = ReadBorders(pgBorders, ParagraphFormat.supportedBorderTypes);
        }

        /// <summary>
        /// Removes the header or footer of the given type when the collection has one; otherwise
        /// does nothing.
        /// </summary>
        public static void IfExistsRemoveHeaderFooter(HeaderFooterCollection collection, HeaderFooterType type)
        {
            var header = collection[type];
            if (header != null)
                collection.Remove(header);
        }

        // Note that the instruction string may be whitespace.
        public static Field CreateFieldFromInstructionString(DocumentModel document, string instruction, bool isDirty, bool isLocked)
        {
            // Null is rejected up front; whitespace-only input is allowed and becomes a single
            // empty token.
            if (instruction == null)
            {
                throw new ArgumentNullException(nameof(instruction));
            }

            // Both "space" and "tab" are valid whitespace characters
            instruction = instruction.Trim(whitespaceChars);

            string[] data = null;
            // After trimming, a blank instruction yields one empty field-type token and no
            // argument text.
            if (string.IsNullOrEmpty(instruction))
            {
                data = new string[] { string.Empty };
            }
            else if (instruction.StartsWith("=", StringComparison.OrdinalIgnoreCase))
            {
                // A formula keeps "=" as its own token even without a following space: "=2+3"
                // gives "=" and "2+3".
                data = new string[] { "=", instruction.Substring(1).TrimStart(whitespaceChars) };
            }
            else
            {
                // Splits once at the first space or tab: "PAGE \* MERGEFORMAT" gives "PAGE" and
                // "\* MERGEFORMAT".
                data = instruction.Split(whitespaceChars, 2, StringSplitOptions.RemoveEmptyEntries);
            }

            // A single token gives null as the field's argument text.
            return new Field(document, WordMLConvert.ToFieldType(data[0]), data.Length > 1 ? data[1] : null)
            {
                IsDirty = isDirty,
                IsLocked = isLocked
            };
        }

        #region Private read methods
        /// <summary>
        /// Reads ilvl and ilfo from a listPr element; values without a matching child stay null.
        /// </summary>
        private static void ReadListPrElement(XElement numElement, out int? listLevelNumber, out int? listId)
        {
            listId = listLevelNumber = default;
            foreach (var listItem in numElement.Elements)
            {
                switch (listItem.Name)
                {
                    case "ilvl":
                        listLevelNumber = listItem.AttributeAsInt("val");
                        break;
                    case "ilfo":
                        // ilfo uses 0 as the default when its val cannot be read; ilvl has no
                        // explicit default.
                        listId = listItem.AttributeAsInt("val", 0);
                        break;
                }
            }
        }

        /// <summary>
        /// Setters run in a fixed order, so the later attributes win when both forms are present.
        /// </summary>
        private static void ReadIndentation(XElement item, ParagraphFormatData paragraphFormatData)
        {
            SetFromTwipSafe(item, "left", value => paragraphFormatData.LeftIndentation = value);
            SetFromTwipSafe(item, "right", value => paragraphFormatData.RightIndentation = value);
            // first-line is stored negated and hanging positive; since hanging runs after it,
            // hanging wins when both exist: first-line of 360 twips gives -18 points, hanging of
            // 360 gives 18.
            SetFromTwipSafe(item, "first-line", value => paragraphFormatData.SpecialIndentation = -value); // First we treat it as negative...
            SetFromTwipSafe(item, "hanging", value => paragraphFormatData.SpecialIndentation = value);
            // start and end overwrite left and right when both forms appear.
            SetFromTwipSafe(item, "start", value => paragraphFormatData.LeftIndentation = value);
            SetFromTwipSafe(item, "end", value => paragraphFormatData.RightIndentation = value);
        }

        /// <summary>
        /// Reads space before and after, the auto-spacing flags and the line spacing rule and
        /// value.
        /// </summary>
        private static void ReadSpacing(XElement item, ParagraphFormatData paragraphFormatData)
        {
            SetFromTwipSafe(item, "before", value => paragraphFormatData.SpaceBefore = value);
            SetFromTwipSafe(item, "after", value => paragraphFormatData.SpaceAfter = value);
            // The auto-spacing flags are set only when their attributes are present, so absent
            // ones keep earlier values.
            if (item["before-autospacing"] != null)
            {
                paragraphFormatData.SpaceAutoBefore = item.AttributeAsBoolean("before-autospacing");
            }
            if (item["after-autospacing"] != null)
            {
                paragraphFormatData.SpaceAutoAfter = item.AttributeAsBoolean("after-autospacing");
            }

            var lineSpacingRule = WordMLConvert.ToLineSpacingRule(item["line-rule"]);
            // double.MinValue marks a missing line attribute.
            double spacing = WordMLConvert.ToPoints(item["line"], LengthUnit.Twip, double.MinValue);
            // A line value without a line-rule is treated as a multiple.
            if (spacing != double.MinValue && !lineSpacingRule.HasValue)
            {
                lineSpacingRule = LineSpacingRule.Multiple;
            }

            // With neither a rule nor a line value the line spacing is left untouched.
            if (!lineSpacingRule.HasValue)
                return;

            paragraphFormatData.LineSpacingRule = lineSpacingRule.Value;
            if (spacing != double.MinValue)
            {
                // Multiples are stored relative to 12 points: line="360" converts to 18 points and
                // becomes 1.5 lines, while other rules keep the point value.
                paragraphFormatData.LineSpacing = (lineSpacingRule == LineSpacingRule.Multiple ? spacing / 12 : spacing);
            }
        }

        /// <summary>
        /// Every child is read as a tab stop, whatever its name.
        /// </summary>
        private static TabStopCollectionData ReadTabs(XElement tabsElement)
        {
            var tabStops = new List<TabStop>();
            foreach (var tabStopElement in tabsElement.Elements)
            {
                tabStops.Add(ReadTabStop(tabStopElement));
            }
            return new TabStopCollectionData(tabStops);
        }

        private static TabStop ReadTabStop(XElement tabStopElement)
        {
            // A missing or empty leader means no leader, and the converter is not called for it.
            string? leader = tabStopElement["leader"];
            return new TabStop(
                    WordMLConvert.ToPoints(tabStopElement["pos"], LengthUnit.Twip),
                    WordMLConvert.ToTabStopAlignment(tabStopElement["val"]),
                    string.IsNullOrEmpty(leader) ? TabStopLeader.None : WordMLConvert.ToTabStopLeader(leader)
                    );
        }

        /// <summary>
        /// A missing or empty color or fill becomes null instead of being converted.
        /// </summary>
        private static ShadingData ReadShading(XElement shdElement)
        {
            string? colorStr = shdElement["color"];
            string? fillStr = shdElement["fill"];
            string? val = shdElement["val"];
            Color? color = !string.IsNullOrEmpty(colorStr) ? WordMLConvert.ToColor(colorStr, false) : default(Color?);
            Color? fill = !string.IsNullOrEmpty(fillStr) ? WordMLConvert.ToColor(fillStr, false) : default(Color?);
            return new ShadingData(val, color, fill);
        }

        /// <summary>
        /// Builds one border from a border element. When the style converter reports a fallback the
        /// original style string is dropped, otherwise it is kept.
        /// </summary>
        private static SingleBorder ToSingleBorder(XElement borderElement, bool isCell)
        {
            string originalBorderStyle = borderElement["val"];
            var border = WordMLConvert.ToBorderStyle(originalBorderStyle, isCell, out bool isFallback);
            // sz is in eighths of a point: sz="4" gives 0.5. A Nil border keeps this raw width;
            // any other border is clamped by CoerceBorderWidth.
            double width = borderElement.AttributeAsInt("sz", 0) / 8.0;
            return new SingleBorder(
                    border,
                    WordMLConvert.ToColor(borderElement["color"], true),
                    border == BorderStyle.Nil ? width : CoerceBorderWidth(width),
                    borderElement.AttributeAsInt("space", 0),
                    borderElement.AttributeAsBoolean("shadow", false),
                    isFallback ? null : originalBorderStyle
                    );
        }

        /// <summary>
        /// Clamps to the range 0.25 to 12 points: sz="1" (0.125) rises to 0.25 and sz="200" (25)
        /// falls to 12.
        /// </summary>
        private static double CoerceBorderWidth(double width)
        {
            if (width < 0.25)
                return 0.25;
            if (width > 12)
                return 12;
            return width;
        }

        /// <summary>
        /// Builds border data sized to the supported list; children that are not border names, or
        /// whose type is not in the list, are skipped.
        /// </summary>
        private static MultipleBordersData ReadBorders(XElement item, IList<SingleBorderType> supportedBorderTypes)
        {
            var bordersData = new MultipleBordersData(supportedBorderTypes.Count);
            foreach (var childElement in item.Elements)
            {
                var borderType = WordMLConvert.ToSingleBorderType(childElement.Name);
                if (borderType == null)
                    continue;

                int borderIndex = supportedBorderTypes.IndexOf(borderType.Value);
                if (borderIndex < 0)
                    continue;

                // SetBorder's result is assigned back, so each child's border builds on the data
                // from the previous one.
                bordersData = bordersData.SetBorder(borderIndex, ToSingleBorder(childElement, false));
            }
            return bordersData;
        }

        /// <summary>
        /// Writes borders into an existing MultipleBorders. One child may name several border
        /// types, and it is applied only when all of them are supported.
        /// </summary>
        private static void ReadBorders(XElement item, MultipleBorders borders, bool isCell)
        {
            foreach (var childElement in item.Elements)
            {
                var borderType = WordMLConvert.ToMultipleBorderTypes(childElement.Name);

                if (borderType != MultipleBorderTypes.None && AreAllBordersSupported(borders, borderType))
                {
                    borders.SetBorders(borderType, ToSingleBorder(childElement, isCell));
                }
            }
        }

        /// <summary>
        /// Returns true only when every single border type in borderTypes is among
        /// borders.SupportedBorderTypes; an empty expansion counts as supported.
        /// </summary>
        private static bool AreAllBordersSupported(MultipleBorders borders, MultipleBorderTypes borderTypes)
        {
            foreach (var borderType in MultipleBorders.ToSingleBorderTypes(borderTypes))
            {
                bool foundEqualSingleBorderType = false;
                foreach (var supportedBorderType in borders.SupportedBorderTypes)
                {
                    if (supportedBorderType == borderType)
                    {
                        foundEqualSingleBorderType = true;
                        break;
                    }
                }

                if (!foundEqualSingleBorderType)
                {
                    return false;
                }
            }

            return true;
        }


        /// <summary>
        /// baseline clears both flags, while subscript and superscript each set only their own
        /// flag; other values change nothing.
        /// </summary>
        private static void ReadCharacterFormatVerticalAlignment(XElement item, CharacterFormatData characterFormatData)
        {
            string val = item["val"];
            if (val == "baseline")
            {
                characterFormatData.Subscript = characterFormatData.Superscript = false;
            }
            else if (val == "subscript")
            {
                characterFormatData.Subscript = true;
            }
            else if (val == "superscript")
            {
                characterFormatData.Superscript = true;
            }
        }

        /// <summary>
        /// The style and color are each applied only when their attribute exists; an empty string
        /// is still passed to the converter.
        /// </summary>
        private static void ReadCharacterFormatUnderline(XElement item, CharacterFormatData characterFormatData)
        {
            string? type = item["val"];
            if (type != null)
            {
                characterFormatData.UnderlineStyle = WordMLConvert.ToUnderlineType(type);
            }

            string? color = item["color"];
            if (color != null)
            {
                characterFormatData.UnderlineColor = WordMLConvert.ToColor(color, true);
            }
        }

        /// <summary>
        /// Sides that are missing or not given in dxa stay NaN, so Padding receives NaN for every
        /// unset side.
        /// </summary>
        private static Padding ReadTableCellMargin(XElement tableCellMarginElement)
        {
            double left = double.NaN;
            double top = double.NaN;
            double right = double.NaN;
            double bottom = double.NaN;
            foreach (var tableCellMarginChildElement in tableCellMarginElement.Elements)
            {
                switch (tableCellMarginChildElement.Name)
                {
                    case "left":
                        ReadPointTableWidth(tableCellMarginChildElement, value => left = value);
                        break;
                    case "top":
                        ReadPointTableWidth(tableCellMarginChildElement, value => top = value);
                        break;
                    case "right":
                        ReadPointTableWidth(tableCellMarginChildElement, value => right = value);
                        break;
                    case "bottom":
                        ReadPointTableWidth(tableCellMarginChildElement, value => bottom = value);
                        break;
                }
            }
            return new Padding(left, top, right, bottom);
        }

        /// <summary>
        /// Only dxa widths are converted from twips and passed on; any other width type is ignored
        /// and the setter never runs.
        /// </summary>
        private static void ReadPointTableWidth(XElement tableWidthElement, Action<double> setter)
        {
            if (tableWidthElement["type"] == "dxa")
            {
                var value = WordMLConvert.ToPoints(tableWidthElement["w"], LengthUnit.Twip);
                if (value > short.MaxValue)
                {
                    value = (short)value;
                }
                setter(value);
            }
        }

        /// <summary>
        /// An element with no attributes leaves the positioning unchanged; otherwise distances,
        /// horizontal position and vertical position are all replaced together.
        /// </summary>
        private static void ReadTablePositioning(XElement tablePositioningElement, TablePositioning tablePositioning)
        {
            if (tablePositioningElement.Attributes.Count() == 0)
                return;

            tablePositioning.DistanceFromSurroundingText = new Padding(
                    WordMLConvert.ToPoints(tablePositioningElement["leftFromText"], LengthUnit.Twip),
                    WordMLConvert.ToPoints(tablePositioningElement["topFromText"], LengthUnit.Twip),
                    WordMLConvert.ToPoints(tablePositioningElement["rightFromText"], LengthUnit.Twip),
                    WordMLConvert.ToPoints(tablePositioningElement["bottomFromText"], LengthUnit.Twip));
            tablePositioning.HorizontalPosition = new HorizontalPosition(
                    WordMLConvert.ToHorizontalPositionAnchor(tablePositioningElement["horzAnchor"]),
                    WordMLConvert.ToPoints(tablePositioningElement["tblpX"], LengthUnit.Twip),
                    WordMLConvert.ToHorizontalPositionType(tablePositioningElement["tblpXSpec"]));
            tablePositioning.VerticalPosition = new VerticalPosition(
                    WordMLConvert.ToVerticalPositionAnchor(tablePositioningElement["vertAnchor"]),
                    WordMLConvert.ToPoints(tablePositioningElement["tblpY"], LengthUnit.Twip),
                    WordMLConvert.ToVerticalPositionType(tablePositioningElement["tblpYSpec"]));
        }

        /// <summary>
        /// Reads a width element into a TableWidth in its own unit.
        /// </summary>
        private static TableWidth ReadTableWidth(XElement tableWidthElement)
        {
            var unit = WordMLConvert.ToTableWidthUnit(tableWidthElement["type"]);
            // Auto and point widths return early, so the factor below is used for other units
            // only.
            if (unit == TableWidthUnit.Auto)
                return TableWidth.Auto;

            string valueString = tableWidthElement["w"];
            if (unit == TableWidthUnit.Point)
                return new TableWidth(WordMLConvert.ToPoints(valueString, LengthUnit.Twip), RalsaLin.Office.Document.Tables.TableWidthUnit.Point);

            // A percentage written with a trailing % is taken as given: "50%" becomes 50.
            if (unit == TableWidthUnit.Percentage && valueString?.EndsWith("%") == true && ValueConvert.TryParse(valueString.Substring(0, valueString.Length - 1), out double percentValue))
                return new TableWidth(percentValue, TableWidthUnit.Percentage);

            // Other widths divide the numeric w by the unit factor, with 0 when w is missing: a
            // pct of 2500 becomes 2500 / 50 = 50 percent.
            var value = tableWidthElement.TryGetAttribute<double>("w", out var wVal) ? wVal : 0;
            return new TableWidth(value / GetTableWidthFactor(unit), unit);
        }

        /// <summary>
        /// From ReadTableWidth the point case is never reached, because points return earlier; only
        /// the 50 and 1 factors are used there.
        /// </summary>
        private static double GetTableWidthFactor(RalsaLin.Office.Document.Tables.TableWidthUnit unit)
        {
            switch (unit)
            {
                // default is the twip
                case TableWidthUnit.Point:
                    return 20;
                case TableWidthUnit.Percentage:
                    return 50;
                default:
                    return 1;
            }
        }

        /// <summary>
        /// Turns a tblLook hex bitmask into style options, with the banding bits inverted.
        /// </summary>
        private static TableStyleOptions ConvertHexCodeToStyleOptions(string hexValue)
        {
            TableStyleOptions options = TableStyleOptions.None;
            // Convert.ToInt16 throws FormatException on a non-hex string and OverflowException on
            // values longer than four hex digits.
            var value = Convert.ToInt16(hexValue, 16);
            if (IsBitSet(value, 0x20))
                options |= TableStyleOptions.FirstRow;
            if (IsBitSet(value, 0x40))
                options |= TableStyleOptions.LastRow;
            if (IsBitSet(value, 0x80))
                options |= TableStyleOptions.FirstColumn;
            if (IsBitSet(value, 0x100))
                options |= TableStyleOptions.LastColumn;
            // The banding bits mean no banding: "04A0" sets 0x20, 0x80 and 0x400, giving first
            // row, first column and banded rows but no banded columns.
            if (!IsBitSet(value, 0x200))
                options |= TableStyleOptions.BandedRows;
            if (!IsBitSet(value, 0x400))
                options |= TableStyleOptions.BandedColumns;
            return options;
        }

        /// <summary>
        /// A hex val takes precedence; otherwise the separate boolean attributes are read, with
        /// noHBand and noVBand inverted into the banding flags.
        /// </summary>
        private static TableStyleOptions ReadTableLook(XElement tblLook)
        {
            if (tblLook["val"] != null)
                return ConvertHexCodeToStyleOptions(tblLook["val"]);

            TableStyleOptions options = TableStyleOptions.None;
            if (tblLook.AttributeAsBoolean("firstColumn"))
            {
                options |= TableStyleOptions.FirstColumn;
            }
            if (tblLook.AttributeAsBoolean("firstRow"))
            {
                options |= TableStyleOptions.FirstRow;
            }
            if (tblLook.AttributeAsBoolean("lastColumn"))
            {
                options |= TableStyleOptions.LastColumn;
            }
            if (tblLook.AttributeAsBoolean("lastRow"))
            {
                options |= TableStyleOptions.LastRow;
            }
            if (!tblLook.AttributeAsBoolean("noHBand"))
            {
                options |= TableStyleOptions.BandedRows;
            }
            if (!tblLook.AttributeAsBoolean("noVBand"))
            {
                options |= TableStyleOptions.BandedColumns;
            }
            return options;
        }

        /// <summary>
        /// val is in twips: 400 gives a 20 point height, and a missing val gives 0.
        /// </summary>
        private static TableRowHeight ToTableRowHeight(XElement tableRowHeightElement)
        {
            return new TableRowHeight(
                    tableRowHeightElement.GetAttribute<double>("val").GetValueOrDefault() / 20,
                    WordMLConvert.ToTableRowHeightRule(tableRowHeightElement["hRule"])
                    );
        }
        #endregion

        #region Private utility methods
        /// <summary>
        /// Returns false for null borders. With null borderTypes every border must equal border;
        /// otherwise borderTypes must name as many types as are supported and each must equal it.
        /// </summary>
        private static bool AllBordersEqual(MultipleBorders borders, SingleBorder border, params SingleBorderType[] borderTypes)
        {
            if (borders == null)
            {
                return false;
            }
            if (borderTypes == null)
            {
                foreach (SingleBorder currentBorder in borders)
                {
                    if (currentBorder != border)
                    {
                        return false;
                    }
                }
            }
            else
            {
                // SupportedBorderTypes is counted by enumeration because only its enumerator is
                // used here.
                int count = 0;
                foreach (var supportedBorderType in borders.SupportedBorderTypes)
                {
                    count++;
                }

                if (borderTypes.Length != count)
                    return false;

                foreach (var borderType in borderTypes)
                {
                    var currentBorder = borders.GetBorder(borderType);
                    if (currentBorder == null || currentBorder != border)
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Sets the value only when the attribute converts from twips to points; otherwise the
        /// target keeps its value.
        /// </summary>
        private static void SetFromTwip(XElement item, string attributeName, Action<double> setValue)
        {
            if (WordMLConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out double points))
                setValue(points);
        }

        /// <summary>
        /// True when any bit of mask is set in value.
        /// </summary>
        private static bool IsBitSet(short value, short mask) => (value & mask) != 0;
        #endregion

        /// <summary>
        /// Controls how element enumeration walks compatibility markup: the children of
        /// AlternateContent, Fallback and sub-section wrappers are read in their place, Choice
        /// branches are skipped entirely so only Fallback content is read, and all other elements
        /// are returned as they are.
        /// </summary>
        public static readonly Func<XElement, XEnumerableAction> FallbackSelector = element =>
        {
            switch (element.Name)
            {
                case "AlternateContent":
                case "Fallback":
                case "sub-section":
                    return XEnumerableAction.ReturnChildren;
                case "Choice":
                    return XEnumerableAction.Skip;
                default:
                    return XEnumerableAction.Return;
            }
        };
    }
}
