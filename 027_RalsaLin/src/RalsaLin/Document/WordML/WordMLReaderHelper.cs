/*
 * Converts WordML property elements into the document model's formatting objects: paragraph (pPr),
 * character (rPr), table, row, cell and conditional table style properties, and page setup parts
 * such as size, margins, columns, line and page numbering and page borders, plus field instruction
 * strings. Each public reader walks the element's children with a switch on the local name and
 * ignores names it does not list. Shared private helpers turn twip, half-point and eighth-point
 * attributes into points and parse shading, borders, widths and table looks, so several readers go
 * through the same conversions. The table readers start their result as null and obtain it through
 * Util.GetInstance by reference only in the cases that write to it, so an element with no
 * recognised child returns null.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using RalsaLin.Document.Paragraphs;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.OpenXml.Xml;
using External.Fixed.Structure;

namespace RalsaLin.Document.WordML
{
    /// <summary>
    /// Provides reader methods helper for WordML format.
    /// </summary>
    internal static class WordMLReaderHelper
    {
        /// <summary>
        /// The fallback selector used in a mc:AlternateContent element.
        /// </summary>
        public static readonly Func<XElement, XEnumerableAction> FallbackSelector = element =>
            {
                // Decides how each element inside an alternate-content block is handled.
                // AlternateContent, Fallback and sub-section are not returned themselves; their
                // children are walked instead. Choice is skipped with all its content. Any other
                // element is returned as is, so only the Fallback branch of an AlternateContent
                // reaches the reader.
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

        /// <summary>
        /// Space and tab only; field instructions are trimmed and split on these two characters and
        /// no other whitespace.
        /// </summary>
        private static readonly char[] whitespaceChars = new[] { ' ', '\t' };

        /// <summary>
        /// Reads the data from the pPr element.
        /// </summary>
        /// <param name="pPr">The pPr element.</param>
        /// <param name="readSectionProperties">The callback that handles a nested <c>sectPr</c> when one is found.</param>
        /// <param name="styleId">The chosen paragraph style; may be <see langword="null"/>.</param>
        /// <param name="listLevelNumber">The zero-based list level; may be <see langword="null"/>.</param>
        /// <param name="listId">The list identifier; may be <see langword="null"/>.</param>
        /// <param name="characterFormatData">
        /// The paragraph-mark character format data; may be <see langword="null"/>. The OpenXml character
        /// formatting stored in the <c>rPr</c> in <c>pPr</c> is also applied to the paragraph formatting.
        /// </param>
        /// <param name="chStyleId">The paragraph-mark character style; may be <see langword="null"/>.</param>
        /// <param name="breakSections">
        /// <see langword="true"/> if inline formatting must be applied to a <em>new</em> paragraph format in the
        /// new section; otherwise, <see langword="false"/>.
        /// </param>
        /// <returns>The paragraph formatting that represents the data in the pPr element.</returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Func<XElement, bool> readSectionProperties,
            out string styleId, out int? listLevelNumber, out int? listId,
            out CharacterFormatData characterFormatData, out string chStyleId, out bool breakSections)
        {
            // Every out value gets a default before the loop, so a caller receives null or false
            // for any property whose child element is absent. For example, a pPr holding only jc
            // yields a null styleId and null list values.
            chStyleId = null;
            styleId = null;
            listLevelNumber = listId = null;

            characterFormatData = null;
            breakSections = false;

            // A fresh data object on each call; only the properties whose child elements appear
            // are set on it, and the rest keep the type's own defaults.
            var data = new ParagraphFormatData();
            foreach (var item in pPr.Elements)
            {
                // Children are handled in document order, so if the same child name occurs twice
                // the later one overwrites the value set by the earlier one.
                switch (item.Name)
                {
                    case "pStyle":
                        styleId = item["val"];
                        break;

                    case "jc":
                        data.Alignment = WordMLConvert.ToHorizontalAlignment(item["val"]);
                        break;

                    case "ind":
                        ReadIndentation(item, data);
                        break;

                    // A nested sectPr is passed on only when a callback is given, and only then is
                    // breakSections raised. With a null callback, as the shorter overloads pass,
                    // the sectPr is ignored and breakSections stays false.
                    case "sectPr":
                        if (readSectionProperties != null)
                        {
                            breakSections = true;
                            readSectionProperties(item);
                        }

                        break;
                    // The outline level goes through WordMLConvert.ToOutlineLevel, which maps the
                    // integer val into the model's outline level.
                    case "outlineLvl":
                        data.OutlineLevel = WordMLConvert.ToOutlineLevel(item.AttributeAsInt("val"));
                        break;

                    case "spacing":
                        ReadSpacing(item, data);
                        break;

                    // Each on/off property reads val with true as the fallback argument to
                    // AttributeAsBoolean.
                    case "contextualSpacing":
                        data.NoSpaceBetweenParagraphsOfSameStyle = item.AttributeAsBoolean("val", true);
                        break;

                    case "keepNext":
                        data.KeepWithNext = item.AttributeAsBoolean("val", true);
                        break;

                    case "keepLines":
                        data.KeepLinesTogether = item.AttributeAsBoolean("val", true);
                        break;

                    case "pageBreakBefore":
                        data.PageBreakBefore = item.AttributeAsBoolean("val", true);
                        break;

                    case "widowControl":
                        data.WidowControl = item.AttributeAsBoolean("val", true);
                        break;

                    case "bidi":
                        data.RightToLeft = item.AttributeAsBoolean("val", true);
                        break;

                    // Paragraph borders are limited to ParagraphFormat.supportedBorderTypes; a
                    // border child whose type is not in that list is dropped by ReadBorders.
                    case "pBdr":
                        data.Borders = ReadBorders(item, ParagraphFormat.supportedBorderTypes);
                        break;

                    // ReadListPrElement resets both list values to null before reading, so a
                    // listPr without ilvl or ilfo leaves the matching value null.
                    case "listPr":
                        ReadListPrElement(item, out listLevelNumber, out listId);
                        break;

                    case "tabs":
                        data.Tabs = ReadTabs(item);
                        break;

                    case "shd":
                        data.Shading = ReadShading(item);
                        break;

                    // No inherited data is passed, so a new CharacterFormatData is built, and
                    // chStyleId receives any rStyle found inside this rPr.
                    case "rPr":
                        // The OpenXml character formatting stored in the rPr in pPr is also applied to the paragraph formatting.
                        characterFormatData = ReadCharacterFormatData(item, out chStyleId, null);
                        break;

                    case "suppressAutoHyphens":
                        data.SuppressAutoHyphens = item.AttributeAsBoolean("val", true);
                        break;

                    case "suppressLineNumbers":
                        data.SuppressLineNumbers = item.AttributeAsBoolean("val", true);
                        break;
                }
            }

            return data;
        }

        /// <summary>
        /// Reads the data from the pPr element.
        /// </summary>
        /// <param name="pPr">The pPr element.</param>
        /// <param name="listLevelNumber">Output. The list leel number.</param>
        /// <param name="listId">Output. The list id.</param>
        /// <returns>The paragraph format that represent the data in the pPr element.</returns>
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, out int? listLevelNumber, out int? listId)
        {
            // Passes a null section callback, so nested sectPr elements are skipped, and drops
            // every out value except the list level and list id.
            string styleId;
            CharacterFormatData characterFormatData;
            string chStyleId;
            bool breakSections;
            return ReadParagraphFormatData(pPr, null, out styleId, out listLevelNumber, out listId, out characterFormatData,
                out chStyleId, out breakSections);
        }

        /// <summary>
        /// Reads the data from the pPr element.
        /// </summary>
        /// <param name="pPr">The pPr element.</param>
        /// <param name="styleId">Output. The style id.</param>
        /// <returns>The paragraph format that represent the data in the pPr element.</returns>
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, out string styleId)
        {
            // Same forwarding as the overload above but keeps only the paragraph style id; the
            // section callback is null here too.
            int? listLevelNumber;
            int? listId;
            CharacterFormatData characterFormatData;
            string chStyleId;
            bool breakSections;
            return ReadParagraphFormatData(pPr, null, out styleId, out listLevelNumber, out listId,
                out characterFormatData, out chStyleId, out breakSections);
        }

        /// <summary>
        /// Reads the data from the pPr element.
        /// </summary>
        /// <param name="pPr">The pPr element.</param>
        /// <returns>The paragraph format that represent the data in the pPr element.</returns>
        public static ParagraphFormatData ReadParagraphFormatData(XElement pPr)
        {
            // Forwards with the style id dropped, leaving only the paragraph formatting data.
            string styleId;
            return ReadParagraphFormatData(pPr, out styleId);
        }

        /// <summary>
        /// Reads the pPr data and applies it to an existing ParagraphFormat instead of returning
        /// data. The return value is the breakSections flag, which is true only when a sectPr was
        /// found and readSectionProperties was not null.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        public static bool ReadParagraphFormat(
            XElement paraFormatElement,
            ParagraphFormat format,
            Func<XElement, bool> readSectionProperties,
            out string styleId,
            out int? listLevelNumber,
            out int? numId,
            out CharacterFormat characterFormat,
            out string chStyleId)
        {
            var data = ReadParagraphFormatData(paraFormatElement, readSectionProperties, out styleId, out listLevelNumber, out numId,
                out var characterFormatData, out chStyleId, out bool breakSections);
            // The paragraph-mark character format is wrapped only when the pPr held an rPr;
            // otherwise the caller gets null.
            characterFormat = characterFormatData != null ? new CharacterFormat(characterFormatData) : null;
            // SetData is called whether or not any child was recognised, so the target format
            // always receives the newly built data object.
            format.SetData(data);
            return breakSections;
        }

        /// <summary>
        /// Applies pPr to the given format with no section callback, so sectPr is ignored; the
        /// style id, list values and paragraph-mark character format are discarded.
        /// </summary>
        public static void ReadParagraphFormat(XElement pPr, ParagraphFormat format)
        {
            string styleId;
            int? listLevelNumber;
            int? numId;
            CharacterFormat zeroFormat;
            string chStyleId;
            ReadParagraphFormat(pPr, format, null, out styleId, out listLevelNumber, out numId, out zeroFormat, out chStyleId);
        }

        /// <summary>
        /// Reads the data from the rPr element.
        /// </summary>
        /// <param name="rPr">The rPr element.</param>
        /// <param name="styleId">Output. The style id.</param>
        /// <param name="inheritedFormatData">The inherited format data.</param>
        /// <returns>The character formatting that represent the data in the rPr element.</returns>
        /// <remarks>It is assumed that <paramref name="inheritedFormatData"/> is not shared.</remarks>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        public static CharacterFormatData ReadCharacterFormatData(XElement rPr, out string styleId, CharacterFormatData inheritedFormatData = null)
        {
            // styleId stays null unless an rStyle child is present.
            styleId = null;

            // When inherited data is given, that same instance is filled in place and returned, so
            // its values are changed for every holder of it; only without it is a new object
            // created. Properties absent from rPr keep the inherited values.
            var formatData = inheritedFormatData ?? new CharacterFormatData();
            foreach (var item in rPr.Elements)
            {
                switch (item.Name)
                {
                    case "caps":
                        formatData.AllCaps = item.AttributeAsBoolean("val", true);
                        break;
                    case "b":
                        formatData.Bold = item.AttributeAsBoolean("val", true);
                        break;

                    // A character border is read as a non-cell border, so its width is coerced
                    // into the 0.25 to 12 point range unless the style is Auto.
                    case "bdr":
                        formatData.Border = ToSingleBorder(item, false);
                        break;

                    case "dstrike":
                        formatData.DoubleStrikethrough = item.AttributeAsBoolean("val", true);
                        break;

                    // The font color uses ToColor with true as its second argument, as the
                    // underline color does; shading uses false.
                    case "color":
                        formatData.FontColor = WordMLConvert.ToColor(item["val"], true);
                        break;

                    case "rFonts":
                        formatData.Fonts = ReadFonts(item);
                        break;

                    case "vanish":
                        formatData.Hidden = item.AttributeAsBoolean("val", true);
                        break;

                    case "highlight":
                        formatData.HighlightColor = WordMLConvert.ToHighlightColor(item["val"]);
                        break;

                    case "shd":
                        formatData.Shading = ReadShading(item);
                        break;

                    case "i":
                        formatData.Italic = item.AttributeAsBoolean("val", true);
                        break;

                    // kern and position are in half-points, so val 24 becomes 12 points; the
                    // integer is divided by 2d to keep the half, so 7 becomes 3.5.
                    case "kern":
                        formatData.Kerning = item.AttributeAsInt("val") / 2d;
                        break;

                    case "position":
                        formatData.Position = item.AttributeAsInt("val") / 2d;
                        break;

                    // The result of FromPercent on val, with 100 as its fallback argument, is
                    // multiplied by 100 and truncated to an int.
                    case "w":
                        formatData.Scaling = (int)(WordMLConvert.FromPercent(item["val"], 100) * 100);
                        break;
                    // sz is also in half-points: val 24 gives a size of 12, and 21 gives 10.5.
                    case "sz":
                        formatData.Size = item.GetAttribute<double>("val") / 2;
                        break;

                    case "smallCaps":
                        formatData.SmallCaps = item.AttributeAsBoolean("val", true);
                        break;

                    // Character spacing is in twips, twenty per point, so val 40 gives 2 points.
                    case "spacing":
                        formatData.Spacing = WordMLConvert.ToPoints(item["val"], LengthUnit.Twip);
                        break;

                    case "strike":
                        formatData.Strikethrough = item.AttributeAsBoolean("val", true);
                        break;

                    // Only the style id is captured here; the style's own formatting is not merged
                    // into formatData.
                    case "rStyle":
                        styleId = item["val"];
                        break;

                    // The two helpers below work on the same formatData, so vertical alignment and
                    // underline combine with earlier values rather than replacing the whole
                    // object.
                    case "vertAlign":
                        ReadCharacterFormatVerticalAlignment(item, formatData);
                        break;

                    case "u":
                        ReadCharacterFormatUnderline(item, formatData);
                        break;
                    case "rtl":
                        formatData.RightToLeft = item.AttributeAsBoolean("val", true);
                        break;

                    case "cs":
                        formatData.ComplexScript = item.AttributeAsBoolean("val", true);
                        break;

                    // The culture is set only when val is non-empty and CultureInfoProvider
                    // returns a culture, so an unknown name leaves the earlier Language in place.
                    case "lang":
                        var languageName = item["val"];
                        var culture = !string.IsNullOrEmpty(languageName) ? CultureInfoProvider.GetCultureInfo(languageName) : null;
                        if (culture != null)
                        {
                            formatData.Language = culture;
                        }

                        // The complex-script and East Asian languages are stored as the raw
                        // attribute strings, not as cultures, and only when non-empty. The break
                        // inside the fareast check just skips the assignment.
                        var complexScriptLanguageName = item["bidi"];
                        if (!string.IsNullOrEmpty(complexScriptLanguageName))
                        {
                            formatData.ComplexScriptLanguage = complexScriptLanguageName;
                        }
                        
                        var eastAsianLanguageName = item["fareast"];
                        if (string.IsNullOrEmpty(eastAsianLanguageName))
                        {
                            break;
                        }

                        formatData.EastAsianLanguage = eastAsianLanguageName;
                        break;

                    // The shadow is kept as the element's XML without namespaces rather than as
                    // parsed properties.
                    case "shadow":
                        formatData.Shadow = item.XmlWithoutNamespaces;
                        break;

                    case "noProof":
                        formatData.NoProof = item.AttributeAsBoolean("val", true);
                        break;

                    case "specVanish":
                        formatData.SpecVanish = item.AttributeAsBoolean("val", true);
                        break;
                }
            }

            return formatData;
        }

        /// <summary>
        /// Convenience overload with no inherited data; the rStyle id is read and then dropped.
        /// </summary>
        public static CharacterFormatData ReadCharacterFormatData(XElement rPr)
        {
            string styleId;
            return ReadCharacterFormatData(rPr, out styleId);
        }

        /// <summary>
        /// Wraps the data in a CharacterFormat. When an inherited format is given, its Data object
        /// is passed as the inherited data, so ReadCharacterFormatData fills it in place.
        /// </summary>
        public static CharacterFormat ReadCharacterFormat(XElement characterFormatElement, out string styleId, CharacterFormat inheritedCharacterFormat = null)
        {
            return new CharacterFormat(ReadCharacterFormatData(characterFormatElement, out styleId, inheritedCharacterFormat?.Data));
        }

        /// <summary>
        /// Reads rPr into a new CharacterFormat and drops the style id.
        /// </summary>
        public static CharacterFormat ReadCharacterFormat(XElement rPr)
        {
            string styleId;
            return ReadCharacterFormat(rPr, out styleId);
        }

        /// <summary>
        /// Reads tblPr into a TableFormat and also returns the table style id and style options,
        /// which are stored outside the format.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        public static TableFormat ReadTableFormat(XElement tableFormatElement, bool isInsideStyle, out string styleId, out TableStyleOptions styleOptions)
        {
            // tableFormat stays null until a case writes to it. The style options default to first
            // row, first column and banded rows, so a tblPr without tblLook still reports that
            // set.
            TableFormat tableFormat = null;
            styleId = null;
            styleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;
            // Set only by tblOverlap; it is tested after the loop so that the order of tblOverlap
            // and tblpPr among the children does not matter.
            var hasTablePositioning = false;
            foreach (var item in tableFormatElement.Elements)
            {
                switch (item.Name)
                {
                    // Only Left, Center and Right are taken for a table; any other value, such as
                    // justified, leaves the alignment unset.
                    case "jc":
                        var alignment = WordMLConvert.ToHorizontalAlignment(item["val"]);
                        if (alignment != HorizontalAlignment.Left &&
                            alignment != HorizontalAlignment.Center &&
                            alignment != HorizontalAlignment.Right)
                        {
                            break;
                        }

                        Util.GetInstance(ref tableFormat).Alignment = alignment;
                        break;
                    // Any type other than "fixed", including a missing one, turns automatic
                    // resizing on.
                    case "tblLayout":
                        Util.GetInstance(ref tableFormat).AutomaticallyResizeToFitContents = item["type"] != "fixed";
                        break;
                    case "shd":
                        Util.GetInstance(ref tableFormat).Shading = ReadShading(item);
                        break;

                    // Table borders are read with isCell false; the target is the format's own
                    // Borders collection, which is filled in place.
                    case "tblBorders":
                        ReadBorders(item, Util.GetInstance(ref tableFormat).Borders, false);
                        break;

                    case "tblCellMar":
                        Util.GetInstance(ref tableFormat).DefaultCellPadding = ReadTableCellMargin(item);
                        break;

                    // Both cell spacing and left indent are set only when the width type is dxa,
                    // via ReadPointTableWidth; other types leave them untouched.
                    case "tblCellSpacing":
                        ReadPointTableWidth(item, value => Util.GetInstance(ref tableFormat).DefaultCellSpacing = value);
                        break;
                    case "tblInd":
                        ReadPointTableWidth(item, value => Util.GetInstance(ref tableFormat).IndentFromLeft = value);
                        break;
                    // Fills the format's existing Positioning object in place, so the settings
                    // here are later seen by the HasTablePositioning check after the loop.
                    case "tblpPr":
                        ReadTablePositioning(item, Util.GetInstance(ref tableFormat).Positioning);
                        break;
                    // Only the value "never" sets the flag; any other value clears it again if
                    // tblOverlap appears more than once.
                    case "tblOverlap":
                        hasTablePositioning = item["val"] == "never";
                        break;

                    case "tblW":
                        Util.GetInstance(ref tableFormat).PreferredWidth = ReadTableWidth(item);
                        break;

                    case "tblStyle":
                        styleId = item["val"];
                        break;

                    // Replaces the default options entirely, so a tblLook that omits firstRow
                    // drops FirstRow from the result.
                    case "tblLook":
                        styleOptions = ReadTableLook(item);
                        break;
                    case "tblStyleRowBandSize":
                        Util.GetInstance(ref tableFormat).RowBandSize = item.AttributeAsInt("val");
                        break;
                    case "tblStyleColBandSize":
                        Util.GetInstance(ref tableFormat).ColumnBandSize = item.AttributeAsInt("val");
                        break;
                    case "bidiVisual":
                        Util.GetInstance(ref tableFormat).RightToLeft = item.AttributeAsBoolean("val", true);
                        break;
                    default:
                        break;
                }
            }

            // A table read outside a style definition and with no style id gets every border still
            // unset turned into an explicit none. Inside a style, or with a style id, unset
            // borders stay null.
            if (string.IsNullOrEmpty(styleId) && !isInsideStyle)
            {
                Util.GetInstance(ref tableFormat).Borders.SetNullBordersToNone();
            }

            // Overflow is switched off only when tblOverlap was "never" and the format reports
            // table positioning.
            if (hasTablePositioning && Util.GetInstance(ref tableFormat).HasTablePositioning)
            {
                Util.GetInstance(ref tableFormat).Positioning.AllowOverflow = false;
            }

            return tableFormat;
        }

        /// <summary>
        /// Overload that drops the style id and style options.
        /// </summary>
        public static TableFormat ReadTableFormat(XElement tblPr, bool isInsideStyle)
        {
            string styleId;
            TableStyleOptions styleOptions;
            return ReadTableFormat(tblPr, isInsideStyle, out styleId, out styleOptions);
        }

        /// <summary>
        /// Returns null when tableRowFormatElement has no recognised child; otherwise only the
        /// properties present are set.
        /// </summary>
        public static TableRowFormat ReadTableRowFormat(XElement tableRowFormatElement)
        {
            TableRowFormat tableRowData = null;
            foreach (var item in tableRowFormatElement.Elements)
            {
                switch (item.Name)
                {
                    case "gridBefore":
                        Util.GetInstance(ref tableRowData).GridBefore = item.AttributeAsInt("val");
                        break;

                    case "gridAfter":
                        Util.GetInstance(ref tableRowData).GridAfter = item.AttributeAsInt("val");
                        break;

                    case "wBefore":
                        Util.GetInstance(ref tableRowData).WBefore = ReadTableWidth(item);
                        break;

                    case "wAfter":
                        Util.GetInstance(ref tableRowData).WAfter = ReadTableWidth(item);
                        break;

                    // cantSplit is inverted: a true value means the row may not break across
                    // pages, so AllowBreakAcrossPages becomes false.
                    case "cantSplit":
                        Util.GetInstance(ref tableRowData).AllowBreakAcrossPages = !item.AttributeAsBoolean("val", true);
                        break;

                    // trHeight val is in twips and becomes points in ToTableRowHeight, for example
                    // 360 gives 18.
                    case "trHeight":
                        Util.GetInstance(ref tableRowData).Height = ToTableRowHeight(item);
                        break;
                    case "tblHeader":
                        Util.GetInstance(ref tableRowData).RepeatOnEachPage = item.AttributeAsBoolean("val", true);
                        break;
                }
            }

            return tableRowData;
        }

        /// <summary>
        /// Reads tcPr into a TableCellFormat and returns the merge data separately; the format is
        /// null when only merge or span children, or none, are present.
        /// </summary>
        public static TableCellFormat ReadTableCellFormat(XElement tableCellFormatElement, out MergeState mergeState)
        {
            TableCellFormat cellFormat = null;
            // Merge defaults to None and the span to one grid column, so a cell without these
            // children is a plain single cell.
            Merge hMerge = Merge.None;
            Merge vMerge = Merge.None;
            var gridSpan = 1;
            foreach (var item in tableCellFormatElement.Elements)
            {
                switch (item.Name)
                {
                    case "shd":
                        Util.GetInstance(ref cellFormat).Shading = ReadShading(item);
                        break;

                    case "tcBorders":
                        ReadBorders(item, Util.GetInstance(ref cellFormat).Borders, true);
                        break;

                    case "tcFitText":
                        Util.GetInstance(ref cellFormat).FitText = item.AttributeAsBoolean("val", true);
                        break;

                    case "tcMar":
                        Util.GetInstance(ref cellFormat).Padding = ReadTableCellMargin(item);
                        break;

                    case "tcW":
                        Util.GetInstance(ref cellFormat).PreferredWidth = ReadTableWidth(item);
                        break;

                    case "textDirection":
                        Util.GetInstance(ref cellFormat).TextDirection = WordMLConvert.ToTableCellTextDirection(item["val"]);
                        break;

                    case "vAlign":
                        Util.GetInstance(ref cellFormat).VerticalAlignment = WordMLConvert.ToVerticalAlignment(item["val"]);
                        break;

                    // noWrap is inverted in the same way as cantSplit: a true value sets WrapText
                    // to false.
                    case "noWrap":
                        Util.GetInstance(ref cellFormat).WrapText = !item.AttributeAsBoolean("val", true);
                        break;
                    // Only val "restart" starts a merge; any other value, or a missing val, marks
                    // the cell as continuing the merge above or to the left.
                    case "vmerge":
                        vMerge = (item["val"] == "restart") ? Merge.Restart : Merge.Continue;
                        break;
                    case "hmerge":
                        hMerge = (item["val"] == "restart") ? Merge.Restart : Merge.Continue;
                        break;
                    case "gridSpan":
                        gridSpan = item.AttributeAsInt("val");
                        break;
                }
            }

            // The merge state is built on every call, even when cellFormat stays null.
            mergeState = new MergeState(vMerge, hMerge, gridSpan);
            return cellFormat;
        }

        public static TableCellFormat ReadTableCellFormat(XElement tcPr)
        {
            MergeState mergeState;
            return ReadTableCellFormat(tcPr, out mergeState);
        }

        /// <summary>
        /// Builds one conditional part of a table style; the type attribute decides which part, and
        /// an unknown type throws from ConvertToTableStyleFormatType before any child is read.
        /// </summary>
        public static TableStyleFormat ReadStyleConditionalTableFormattingProperties(XElement tblStylePr)
        {
            var tableStyleFormat = new TableStyleFormat(ConvertToTableStyleFormatType(tblStylePr["type"]));
            foreach (var item in tblStylePr.Elements)
            {
                switch (item.Name)
                {
                    // pPr is applied into the ParagraphFormat the style format already holds,
                    // while the other parts are assigned new objects.
                    case "pPr":
                        ReadParagraphFormat(item, tableStyleFormat.ParagraphFormat);
                        break;

                    case "rPr":
                        tableStyleFormat.CharacterFormat = ReadCharacterFormat(item);
                        break;

                    // Read with isInsideStyle true, so null borders are kept null here and are not
                    // forced to none.
                    case "tblPr":
                        tableStyleFormat.TableFormat = ReadTableFormat(item, true);
                        break;

                    case "trPr":
                        tableStyleFormat.RowFormat = ReadTableRowFormat(item);
                        break;

                    case "tcPr":
                        tableStyleFormat.CellFormat = ReadTableCellFormat(item);
                        break;
                }
            }

            return tableStyleFormat;
        }


        /// <summary>
        /// Maps the tblStylePr type names to the model's enum; any other value, including null,
        /// throws the exception built by WordMLConvert.NotSupported.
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
                default:
                    throw WordMLConvert.NotSupported<TableStyleFormatType>(value);
            }
        }
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Parsing markup requires many cases.")]
        public static void ReadPageSize(XElement item, PageSetup pageSetup)
        {
            // Orientation is changed only when the orient attribute is present.
            var orientation = item["orient"];
            if (orientation != null)
            {
                pageSetup.Orientation = WordMLConvert.ToOrientation(orientation);
            }
            // Width and height use the lenient twip reader: an empty attribute gives 0, an
            // unparsable one leaves the current size.
            SetFromTwipSafe(item, "w", val => pageSetup.PageWidth = val);

            SetFromTwipSafe(item, "h", val => pageSetup.PageHeight = val);

            // -1 is the fallback for a missing code, so only an explicit code changes the paper
            // type.
            int paperCode = item.AttributeAsInt("code", -1);
            if (paperCode != -1)
            {
                pageSetup.paperType = paperCode;
            }
        }

        /// <summary>
        /// Differs from SetFromTwip only in that an attribute whose value is an empty string sets 0
        /// instead of being parsed. Otherwise the setter runs only when TryToPoints succeeds, so a
        /// value that fails to parse keeps the earlier setting.
        /// </summary>
        private static void SetFromTwipSafe(XElement item, string attributeName, Action<double> setValue)
        {
            if (item[attributeName] == string.Empty)
            {
                setValue(0);
                return;
            }

            double tempValue;
            if (WordMLConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out tempValue))
            {
                setValue(tempValue);
            }
        }

        /// <summary>
        /// Each margin is set separately, so a margin element that omits one side leaves that side
        /// of pageMargins as it was.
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

        public static void ReadLineNumberOptions(XElement item, PageSetup pageSetup)
        {
            // Line numbering is applied only when count-by is greater than zero; otherwise none of
            // the line-number settings are touched.
            int countBy = item.AttributeAsInt("count-by", 0);
            if (countBy > 0)
            {
                pageSetup.LineNumberCountBy = countBy;
                // The start attribute is stored plus one, so start 0 gives a starting number of 1
                // and a missing start also gives 1.
                pageSetup.LineStartingNumber = item.AttributeAsInt("start", 0) + 1;

                SetFromTwip(item, "distance", value => { pageSetup.LineNumberDistanceFromText = value; });

                pageSetup.LineNumberRestartSetting = WordMLConvert.ToLineNumberRestartSetting(item["restart"]);
            }
        }

        public static void ReadPageColumns(XElement colsElement, PageSetup pageSetup)
        {
            // The separator flag is read first and applied to whichever column collection exists
            // at the end.
            bool lineBetween = colsElement.AttributeAsBoolean("sep", false);

            // equalWidth falls back to true only when num is present and there is no col child.
            // For example, num="2" with no col reads as equal width, while col children without an
            // equalWidth attribute go to the per-column branch.
            if (colsElement.AttributeAsBoolean("equalWidth", colsElement["num"] != null && !colsElement.Elements.Any(e => e.Name == "col")))
            {
                // A new collection is created only for more than one column; for one column the
                // existing TextColumns is kept and only its SpaceAfter changes.
                int numberOfColumns = colsElement.AttributeAsInt("num", 1);
                if(numberOfColumns > 1)
                {
                    pageSetup.TextColumns = new TextColumnCollection(numberOfColumns);
                }

                SetFromTwip(colsElement, "space", value => { pageSetup.TextColumns.SpaceAfter = value; });
            }
            else
            {
                // Widths and spaces are stored as a flat list of pairs: entry 2i is the width and
                // 2i+1 the space after column i.
                List<double> widthsAndSpaces = new List<double>();

                foreach (XElement item in colsElement.Elements)
                {
                    if (item.Name == "col")
                    {
                        double width = 0;
                        double space = 0;
                        SetFromTwip(item, "w", value => { width = value; });

                        SetFromTwip(item, "space", value => { space = value; });

                        widthsAndSpaces.Add(width);
                        // A space that is missing, zero or negative is stored as 0.
                        widthsAndSpaces.Add(space > 0 ? space : 0);
                    }
                }

                // With no col child at all, one column of a fixed default width given in twips is
                // used, so the collection below is never empty.
                if (widthsAndSpaces.Count == 0)
                {
                    double defaultWidth = LengthUnitConverter.Convert(9406, LengthUnit.Twip, LengthUnit.Point);
                    widthsAndSpaces.Add(defaultWidth);
                    widthsAndSpaces.Add(0);
                }

                // The column count is half the list length, for example three col children give
                // six entries and three columns, with EvenlySpaced set to false.
                pageSetup.TextColumns = new TextColumnCollection(widthsAndSpaces.Count/2) { EvenlySpaced = false };
                TextColumnCollection textColumns = pageSetup.TextColumns;

                for (int i = 0; i < textColumns.Count; i++)
                {
                    TextColumn textColumn = textColumns[i];
                    textColumn.Width = widthsAndSpaces[i * 2];
                    textColumn.SpaceAfter = widthsAndSpaces[i * 2 + 1];
                }
            }
            pageSetup.TextColumns.LineBetween = lineBetween;
        }

        /// <summary>
        /// Returns null when the parsed fonts report IsEmpty, so callers can tell rFonts with no
        /// usable data from real font settings.
        /// </summary>
        public static FontsData? ReadFonts(XElement item)
        {
            var fontsData = new FontsData(
                                    WordMLConvert.ToFontHint(item["hint"]),
                                    item["ascii"],
                                    item["h-ansi"],
                                    item["fareast"],
                                    item["cs"]);
            if (!fontsData.IsEmpty)
            {
                return fontsData;
            }

            return null;
        }

        public static TableColumn ReadTableColumn(XElement tableColumnElement)
        {
            // The column width is in twips with 0 as fallback, so a missing w gives a zero-width
            // column.
            var width = WordMLConvert.ToPoints(tableColumnElement["w"], LengthUnit.Twip, 0);

            return new TableColumn(width);
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        public static TableOverrideFormat ReadTableOverrideFormat(XElement tableOverrideFormatElement)
        {
            TableOverrideFormat overrideFormat = null;
            foreach (var item in tableOverrideFormatElement.Elements)
            {
                switch (item.Name)
                {

                    case "tblBorders":
                        ReadBorders(item, Util.GetInstance(ref overrideFormat).Borders, false);
                        break;

                    case "tblCellMar":
                        Util.GetInstance(ref overrideFormat).DefaultCellPadding = ReadTableCellMargin(item);
                        break;
                }
            }

            return overrideFormat;
        }

        /// <summary>
        /// Lazily creates the cell: when cell is null a new TableCell is created for the
        /// collection's parent document, added to cells and written back through the ref, so later
        /// calls with the same variable reuse it.
        /// </summary>
        public static TableCell GetOrAddTableCell(TableCellCollection cells, ref TableCell cell)
        {
            if (cell == null)
            {
                cell = new TableCell(cells.Parent.Document);
                cells.Add(cell);
            }
            return cell;
        }

        public static void ReadPageNumberType(XElement item, PageSetup pageSetup)
        {
            // -1 marks a missing start, so an explicit start of 0 is still applied.
            int startingNumberValue = item.AttributeAsInt("start", -1);
            if (startingNumberValue > -1)
            {
                pageSetup.PageStartingNumber = startingNumberValue;
            }
            var pageNumberFormat = item["fmt"];
            if (!string.IsNullOrEmpty(pageNumberFormat))
            {
                pageSetup.PageNumberStyle = WordMLConvert.ToNumberStyle(pageNumberFormat);
            }

            // The chapter heading style index is applied only when it is between 1 and 9; any
            // other value or a missing attribute is ignored.
            var headingStyleValue = item.AttributeAsInt("chap-style", -1);
            if (headingStyleValue > 0 && headingStyleValue < 10)
            {
                pageSetup.ChapterHeadingStyleIndex = headingStyleValue;
            }

            var chapterSeparatorValue = item["chap-sep"];
            if (!string.IsNullOrEmpty(chapterSeparatorValue))
            {
                pageSetup.ChapterSeparatorType = WordMLConvert.ToChapterSeparatorType(chapterSeparatorValue);
            }
        }

        public static void ReadPageBorders(XElement pgBorders, PageSetup pageSetup)
        {
            // Page borders are drawn in front unless z-order is "back".
            if (pgBorders["z-order"] == "back")
            {
                pageSetup.PageBorders.AlwaysDisplayInFront = false;
            }
            // Only the two listed display values change the page selection; any other value, or
            // none, leaves both flags untouched.
            switch (pgBorders["display"])
            {
                case "first-page":
                    pageSetup.PageBorders.ApplyToFirstPageOnly = true;
                    break;
                case "not-first-page":
                    pageSetup.PageBorders.ApplyToAllExceptFirstPage = true;
                    break;
            }
            // Any offset-from other than "page", including a missing one, measures from the text
            // instead of the page edge.
            if (pgBorders["offset-from"] != "page")
            {
                pageSetup.PageBorders.MeasureFromEdgeOfPage = false;
            }

            // Page borders reuse the paragraph border types, so any border kind not in that list
            // is dropped.
            pageSetup.pageBordersData = ReadBorders(pgBorders, ParagraphFormat.supportedBorderTypes);
        }

        /// <summary>
        /// Removes the header or footer of the given type if the collection holds one; nothing
        /// happens when the indexer returns null.
        /// </summary>
        public static void IfExistsRemoveHeaderFooter(HeaderFooterCollection collection, HeaderFooterType type)
        {
            var headerFooter = collection[type];
            if (headerFooter != null)
            {
                collection.Remove(headerFooter);
            }
        }
        /// <summary>
        /// Creates a field object similar to Word's CreateField(instruction).
        /// </summary>
        /// <param name="document">The document that contains this field.</param>
        /// <param name="instruction">The instruction which able to be resolved to a field type with options.</param>
        /// <param name="isDirty">The field is modified and the result needs to be updated.</param>
        /// <param name="isLocked">The field is locked and cannot be updated.</param>
        /// <returns>The created field.</returns>
        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "1", Justification = "Justification is that arguments are great")]
        public static Field CreateFieldFromInstructionString(DocumentModel document, string instruction, bool isDirty, bool isLocked)
        {
            // Only the instruction is checked; document is passed to the Field constructor as it
            // is.
            if (instruction == null)
            {
                throw new ArgumentNullException(nameof(instruction));
            }

            // Only spaces and tabs are trimmed at both ends, so the formula never starts or ends
            // with either of them.
            instruction = instruction.Trim(whitespaceChars);

            string[] splits = null;
            // An empty or whitespace-only instruction gives a single empty token, so the field
            // type comes from the empty string and there is no formula.
            if (string.IsNullOrEmpty(instruction))
            {
                splits = new[] { string.Empty };
            }
            else if (instruction.StartsWith("=", StringComparison.OrdinalIgnoreCase))
            {
                // An instruction starting with "=" is split right after that character, with no
                // space needed, so "= 2+3" and "=2+3" both give type token "=" and formula "2+3".
                splits = new[] { "=", instruction.Substring(1).TrimStart(whitespaceChars) };
            }
            else
            {
                // Otherwise the first run of text is the type token and the rest is the formula,
                // for example PAGE \* MERGEFORMAT gives PAGE and \* MERGEFORMAT; a single word
                // gives no formula.
                splits = instruction.Split(whitespaceChars, 2, StringSplitOptions.RemoveEmptyEntries);
            }

            var fieldType = WordMLConvert.ToFieldType(splits[0]);

            // The formula is null when there is no second token, and the new field keeps the dirty
            // and locked flags as given.
            var formula = splits.Length > 1 ? splits[1] : null;

            return new Field(document, fieldType, formula) { IsDirty = isDirty, IsLocked = isLocked };
        }

        private static void ReadListPrElement(XElement numElement, out int? listLevelNumber, out int? listId)
        {
            // Both values start as null, so a list element without ilvl or ilfo leaves the
            // matching output null.
            listLevelNumber = listId = null;
            foreach (var item in numElement.Elements)
            {
                switch (item.Name)
                {
                    case "ilvl":
                        // ilvl is read without a fallback value, while ilfo falls back to 0.
                        listLevelNumber = item.AttributeAsInt("val");
                        break;
                    case "ilfo":
                        listId = item.AttributeAsInt("val", 0);
                        break;
                }
            }
        }

        private static void ReadIndentation(XElement item, ParagraphFormatData paragraphFormatData)
        {
            // The attributes are applied in this order, so a later one overwrites an earlier one:
            // start overrides left, end overrides right, and hanging overrides first-line.
            SetFromTwipSafe(item, "left", value => paragraphFormatData.LeftIndentation = value);
            SetFromTwipSafe(item, "right", value => paragraphFormatData.RightIndentation = value);
            SetFromTwipSafe(item, "first-line", value => paragraphFormatData.SpecialIndentation = -value);
            SetFromTwipSafe(item, "hanging", value => paragraphFormatData.SpecialIndentation = value);
            SetFromTwipSafe(item, "start", value => paragraphFormatData.LeftIndentation = value);
            SetFromTwipSafe(item, "end", value => paragraphFormatData.RightIndentation = value);
        }

        private static void ReadSpacing(XElement item, ParagraphFormatData paragraphFormatData)
        {
            SetFromTwipSafe(item, "before", value => paragraphFormatData.SpaceBefore = value);
            SetFromTwipSafe(item, "after", value => paragraphFormatData.SpaceAfter = value);

            // Auto spacing is changed only when the attribute is present, so a missing one keeps
            // the current setting.
            if (item["before-autospacing"] != null)
            {
                paragraphFormatData.SpaceAutoBefore = item.AttributeAsBoolean("before-autospacing");
            }

            if (item["after-autospacing"] != null)
            {
                paragraphFormatData.SpaceAutoAfter = item.AttributeAsBoolean("after-autospacing");
            }

            LineSpacingRule? lineSpacingRule = WordMLConvert.ToLineSpacingRule(item["line-rule"]);
            // double.MinValue marks a missing or unparsed line attribute, so it can be told apart
            // from a real value of zero.
            double lineSpacing = WordMLConvert.ToPoints(item["line"], LengthUnit.Twip, double.MinValue);

            // A line value without a line-rule is taken as a multiple of single spacing.
            if (lineSpacing != double.MinValue && !lineSpacingRule.HasValue)
            {
                lineSpacingRule = LineSpacingRule.Multiple;
            }

            // With neither line nor line-rule, the line spacing settings are left unchanged.
            if (!lineSpacingRule.HasValue)
            {
                return;
            }

            paragraphFormatData.LineSpacingRule = lineSpacingRule.Value;
            // A line-rule without a line value sets only the rule.
            if (lineSpacing != double.MinValue)
            {
                paragraphFormatData.LineSpacing = lineSpacingRule == LineSpacingRule.Multiple ? (lineSpacing / 12) : lineSpacing;
            }
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        private static TabStopCollectionData ReadTabs(XElement tabsElement)
        {
            // Every child becomes a tab stop, whatever its name, in document order.
            var tabStops = new List<TabStop>();
            foreach (var item in tabsElement.Elements)
            {
                tabStops.Add(ReadTabStop(item));
            }
            return new TabStopCollectionData(tabStops);
        }

        private static TabStop ReadTabStop(XElement tabStopElement)
        {
            // A tab position is in twips; a missing or empty leader gives TabStopLeader.None
            // without calling the converter.
            var leaderString = tabStopElement["leader"];
            return new TabStop(
                                WordMLConvert.ToPoints(tabStopElement["pos"], LengthUnit.Twip),
                                WordMLConvert.ToTabStopAlignment(tabStopElement["val"]),
                                string.IsNullOrEmpty(leaderString) ? TabStopLeader.None : WordMLConvert.ToTabStopLeader(leaderString));
        }

        private static ShadingData ReadShading(XElement shdElement)
        {
            // Shading keeps its val as a raw string, while color and fill become colors or null.
            string colorValue = shdElement["color"];
            string fillValue = shdElement["fill"];
            string typeValue = shdElement["val"];
            // An empty or missing color or fill becomes null instead of being converted.
            Color? colorValueColor = string.IsNullOrEmpty(colorValue) ? null : WordMLConvert.ToColor(colorValue, false) as Color?;
            Color? fillValueColor = string.IsNullOrEmpty(fillValue) ? null : WordMLConvert.ToColor(fillValue, false) as Color?;
            return new ShadingData(typeValue, colorValueColor, fillValueColor);
        }

        private static SingleBorder ToSingleBorder(XElement borderElement, bool isCell)
        {
            string styleValue = borderElement["val"];
            // The converter reports whether the style name was known; an unknown name is kept as
            // the raw string on the border, and a known one is stored as null there.
            var borderStyle = WordMLConvert.ToBorderStyle(styleValue, isCell, out bool isKnownBorderStyle);
            // sz is in eighths of a point: sz 4 gives 0.5 points and sz 12 gives 1.5; a missing sz
            // gives 0.
            var widthValue = borderElement.AttributeAsInt("sz", 0) / 8d;
            // The width is passed through unchanged only for the Auto style; for any other style
            // it is coerced, and space and shadow default to 0 and false.
            return new SingleBorder(
                borderStyle,
                WordMLConvert.ToColor(borderElement["color"], true),
                (borderStyle == BorderStyle.Auto) ? widthValue : CoerceBorderWidth(widthValue),
                borderElement.AttributeAsInt("space", 0),
                borderElement.AttributeAsBoolean("shadow", false),
                isKnownBorderStyle ? null : styleValue,
                null);
        }

        /// <summary>
        /// Clamps a border width to the range 0.25 to 12 points: sz 1 gives 0.125 and becomes 0.25,
        /// sz 200 gives 25 and becomes 12.
        /// </summary>
        private static double CoerceBorderWidth(double width)
        {
            if (width < 0.25)
            {
                return 0.25;
            }

            if (width > 12)
            {
                return 12;
            }

            return width;
        }

        private static MultipleBordersData ReadBorders(XElement item, IList<SingleBorderType> supportedBorderTypes)
        {
            // The data is sized to the supported list, and each border's slot is its index in that
            // list.
            var data = new MultipleBordersData(supportedBorderTypes.Count);
            foreach (var borderItem in item.Elements)
            {
                SingleBorderType? singleBorderType = WordMLConvert.ToSingleBorderType(borderItem.Name);
                if (singleBorderType.HasValue)
                {
                    // Border types not in the supported list give index -1 and are skipped, as are
                    // names that are not border types at all.
                    int index = supportedBorderTypes.IndexOf(singleBorderType.Value);
                    if (index >= 0)
                    {
                        // SetBorder returns the data to keep, so the result is assigned back; a
                        // repeated border type overwrites the earlier one.
                        data = data.SetBorder(index, ToSingleBorder(borderItem, false));
                    }
                }
            }
            return data;
        }

        private static void ReadBorders(XElement item, MultipleBorders borders, bool isCell)
        {
            foreach (var borderItem in item.Elements)
            {
                // Zero means the child name maps to no border type and is skipped.
                MultipleBorderTypes multipleBorderTypes = WordMLConvert.ToMultipleBorderTypes(borderItem.Name);
                if (multipleBorderTypes == 0)
                {
                    continue;
                }

                // A child that covers several sides is applied only if all of them are supported;
                // if any is not, none of its sides is set.
                if (AreAllBordersSupported(borders, multipleBorderTypes))
                {
                    borders.SetBorders(multipleBorderTypes, ToSingleBorder(borderItem, isCell));
                }
            }
        }

        private static bool AreAllBordersSupported(MultipleBorders borders, MultipleBorderTypes borderTypes)
        {
            // Checks each single type expanded from the flags against the supported list by a
            // linear scan, and returns false at the first one not found.
            foreach (SingleBorderType singleBorderType in MultipleBorders.ToSingleBorderTypes(borderTypes))
            {
                bool isSingleBorderSupported = false;
                foreach (SingleBorderType item in borders.SupportedBorderTypes)
                {
                    if (item == singleBorderType)
                    {
                        isSingleBorderSupported = true;
                        break;
                    }
                }
                if (!isSingleBorderSupported)
                {
                    return false;
                }
            }
            return true;
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        private static void ReadCharacterFormatVerticalAlignment(XElement item, CharacterFormatData characterFormatData)
        {
            switch (item["val"])
            {
                // baseline clears both flags, while subscript and superscript set only their own
                // flag and leave the other as it was.
                case "baseline":
                    characterFormatData.Subscript = characterFormatData.Superscript = false;
                    break;
                case "subscript":
                    characterFormatData.Subscript = true;
                    break;
                case "superscript":
                    characterFormatData.Superscript = true;
                    break;
            }
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        private static void ReadCharacterFormatUnderline(XElement item, CharacterFormatData characterFormatData)
        {
            // Style and color are each set only when their attribute is present, so a u element
            // with only color keeps the earlier underline style.
            var value = item["val"];
            if (value != null)
            {
                characterFormatData.UnderlineStyle = WordMLConvert.ToUnderlineType(value);
            }

            var color = item["color"];
            if (color != null)
            {
                characterFormatData.UnderlineColor = WordMLConvert.ToColor(color, true);
            }
        }

        private static Padding ReadTableCellMargin(XElement tableCellMarginElement)
        {
            // NaN marks a side with no usable value, either missing or not of type dxa, so the
            // padding can tell it apart from a margin of zero.
            double left = double.NaN;
            double top = double.NaN;
            double right = double.NaN;
            double bottom = double.NaN;

            foreach (var item in tableCellMarginElement.Elements)
            {
                switch (item.Name)
                {
                    case "left":
                        ReadPointTableWidth(item, value => left = value);
                        break;
                    case "top":
                        ReadPointTableWidth(item, value => top = value);
                        break;
                    case "right":
                        ReadPointTableWidth(item, value => right = value);
                        break;
                    case "bottom":
                        ReadPointTableWidth(item, value => bottom = value);
                        break;
                }
            }

            return new Padding(left, top, right, bottom);
        }

        private static void ReadPointTableWidth(XElement tableWidthElement, Action<double> setter)
        {
            // Only dxa, a twip width, is read; any other type does nothing, so the caller keeps
            // its earlier value.
            if (tableWidthElement["type"] == "dxa")
            {
                // The width is converted from twips to points, 0 if it cannot be read, so w 108
                // gives 5.4 points.
                double value = WordMLConvert.ToPoints(tableWidthElement["w"], LengthUnit.Twip, 0);
                if (value > 32767)
                {
                    value = (short)value;
                }
                setter(value);
            }
        }

        private static void ReadTablePositioning(XElement tablePositioningElement, TablePositioning tablePositioning)
        {
            // A tblpPr with no attributes leaves the positioning untouched.
            if (tablePositioningElement.Attributes.Count() == 0)
            {
                return;
            }

            // Distances default to 0 for each missing attribute, and all of them are converted
            // from twips to points.
            tablePositioning.DistanceFromSurroundingText =
                new Padding(WordMLConvert.ToPoints(tablePositioningElement["leftFromText"], LengthUnit.Twip, 0),
                            WordMLConvert.ToPoints(tablePositioningElement["topFromText"], LengthUnit.Twip, 0),
                            WordMLConvert.ToPoints(tablePositioningElement["rightFromText"], LengthUnit.Twip, 0),
                            WordMLConvert.ToPoints(tablePositioningElement["bottomFromText"], LengthUnit.Twip, 0));

            // Each position combines an anchor, an offset in twips converted to points, and a
            // position type from the Spec attribute.
            tablePositioning.HorizontalPosition = new HorizontalPosition(
                    WordMLConvert.ToHorizontalPositionAnchor(tablePositioningElement["horzAnchor"]),
                    WordMLConvert.ToPoints(tablePositioningElement["tblpX"], LengthUnit.Twip, 0),
                    WordMLConvert.ToHorizontalPositionType(tablePositioningElement["tblpXSpec"]));

            tablePositioning.VerticalPosition = new VerticalPosition(
                    WordMLConvert.ToVerticalPositionAnchor(tablePositioningElement["vertAnchor"]),
                    WordMLConvert.ToPoints(tablePositioningElement["tblpY"], LengthUnit.Twip, 0),
                    WordMLConvert.ToVerticalPositionType(tablePositioningElement["tblpYSpec"]));
        }

        private static TableWidth ReadTableWidth(XElement tableWidthElement)
        {
            // Auto returns at once and ignores w.
            var type = WordMLConvert.ToTableWidthUnit(tableWidthElement["type"]);
            if (type == TableWidthUnit.Auto)
            {
                return TableWidth.Auto;
            }

            var wAttribute = tableWidthElement["w"];
            // Point widths are twips converted to points, for example w 2880 gives 144.
            if (type == TableWidthUnit.Point)
            {
                return new TableWidth(WordMLConvert.ToPoints(wAttribute, LengthUnit.Twip, 0), TableWidthUnit.Point);
            }

            // A percentage written with a trailing % is taken as is, so "50%" gives 50.
            if (type == TableWidthUnit.Percentage && wAttribute?.EndsWith("%") == true &&
                ValueConvert.TryParse(wAttribute.Substring(0, wAttribute.Length - 1), out double value))
            {
                return new TableWidth(value, TableWidthUnit.Percentage);
            }

            // Otherwise w is read as a number, 0 if missing, and divided by the unit's factor; a
            // percentage of 2500 divided by 50 gives 50.
            double factoredWidth = tableWidthElement.TryGetAttribute<double>("w", out double width) ? width : 0;

            return new TableWidth(factoredWidth / GetTableWidthFactor(type), type);
        }

        /// <summary>
        /// Divisor for raw width values: 20 for points, 50 for percentages and 1 for every other
        /// unit.
        /// </summary>
        private static double GetTableWidthFactor(TableWidthUnit unit)
        {
            switch (unit)
            {
                case TableWidthUnit.Point:
                    return 20;
                case TableWidthUnit.Percentage:
                    return 50;
                default:
                    return 1;
            }
        }

        /// <summary>
        /// Parses tblLook val as a hexadecimal 16-bit value and maps its bits to options.
        /// </summary>
        private static TableStyleOptions ConvertHexCodeToStyleOptions(string hexValue)
        {
            TableStyleOptions styleOptions = TableStyleOptions.None;
            // Convert.ToInt16 with base 16 throws a FormatException on text that is not
            // hexadecimal.
            short convertedValue = Convert.ToInt16(hexValue, 16);

            // For example 04A0 sets bits 32, 128 and 1024, giving FirstRow and FirstColumn, plus
            // BandedRows because bit 512 is clear; BandedColumns is off because bit 1024 is set.
            if (IsBitSet(convertedValue, 32))
            {
                styleOptions |= TableStyleOptions.FirstRow;
            }

            if (IsBitSet(convertedValue, 64))
            {
                styleOptions |= TableStyleOptions.LastRow;
            }

            if (IsBitSet(convertedValue, 128))
            {
                styleOptions |= TableStyleOptions.FirstColumn;
            }

            if (IsBitSet(convertedValue, 256))
            {
                styleOptions |= TableStyleOptions.LastColumn;
            }

            // The two banding bits are inverted: a set bit turns banding off.
            if (!IsBitSet(convertedValue, 512))
            {
                styleOptions |= TableStyleOptions.BandedRows;
            }

            if (!IsBitSet(convertedValue, 1024))
            {
                styleOptions |= TableStyleOptions.BandedColumns;
            }

            return styleOptions;
        }

        private static TableStyleOptions ReadTableLook(XElement tblLook)
        {
            // A val attribute takes precedence; the separate attributes are read only when val is
            // absent.
            if (tblLook["val"] != null)
            {
                return ConvertHexCodeToStyleOptions(tblLook["val"]);
            }

            TableStyleOptions styleOptions = TableStyleOptions.None;
            if (tblLook.AttributeAsBoolean("firstColumn"))
            {
                styleOptions |= TableStyleOptions.FirstColumn;
            }

            if (tblLook.AttributeAsBoolean("firstRow"))
            {
                styleOptions |= TableStyleOptions.FirstRow;
            }

            if (tblLook.AttributeAsBoolean("lastColumn"))
            {
                styleOptions |= TableStyleOptions.LastColumn;
            }

            if (tblLook.AttributeAsBoolean("lastRow"))
            {
                styleOptions |= TableStyleOptions.LastRow;
            }

            // Banding is inverted here as well: banded rows and columns are added unless noHBand
            // or noVBand reads true.
            if (!tblLook.AttributeAsBoolean("noHBand"))
            {
                styleOptions |= TableStyleOptions.BandedRows;
            }

            if (!tblLook.AttributeAsBoolean("noVBand"))
            {
                styleOptions |= TableStyleOptions.BandedColumns;
            }
            return styleOptions;
        }

        private static TableRowHeight ToTableRowHeight(XElement tableRowHeightElement)
        {
            // val is in twips and divided by 20, so 360 gives 18 points; a missing val gives 0,
            // and hRule picks the height rule.
            return new TableRowHeight(tableRowHeightElement.GetAttribute<double>("val").GetValueOrDefault() / 20.0, WordMLConvert.ToTableRowHeightRule(tableRowHeightElement["hRule"]));
        }

        private static bool AllBordersEqual(MultipleBorders borders, SingleBorder border, params SingleBorderType[] borderTypes)
        {
            if (borders == null)
            {
                return false;
            }

            if (borderTypes == null)
            {
                foreach (SingleBorder item in borders)
                {
                    if (item != border)
                    {
                        return false;
                    }
                }
            }
            else
            {
                int borderCount = 0;
                foreach (SingleBorderType item in borders.SupportedBorderTypes)
                {
                    borderCount++;
                }

                if (borderTypes.Length != borderCount)
                {
                    return false;
                }

                foreach (SingleBorderType borderType in borderTypes)
                {
                    if (borders.GetBorder(borderType) != border)
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Sets the value only when the attribute parses as a twip length; otherwise, including an
        /// empty string, the target is left unchanged, unlike SetFromTwipSafe.
        /// </summary>
        private static void SetFromTwip(XElement item, string attributeName, Action<double> setValue)
        {
            if (WordMLConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out double value))
            {
                setValue(value);
            }
        }

        /// <summary>
        /// True when any bit of mask is set in value.
        /// </summary>
        private static bool IsBitSet(short value, short mask)
        {
            return (value & mask) != 0;
        }
    }
}
