/*
 * Turns the table-related style elements of an OpenDocument file into format objects and records
 * them in the reader context. Each public Read*Style method walks the children of a style element
 * and passes the matching properties child to a private reader. That reader maps the element's
 * attributes onto table, column, row or cell format data. The method then wraps the data in an Odt
 * style object and stores it in the context, either under its name or as the default for its kind.
 * Unrecognized attributes are reported through PrintSkippedAttributeInfo and otherwise ignored,
 * while unrecognized child elements are passed over without a report.
 */
namespace RalsaLin.Document.OpenDocument.Processing
{
    using RalsaLin.Document.OpenDocument.Models;
    using RalsaLin.Document.OpenDocument.Styles;
    using RalsaLin.Document.StyleImplementation;
    using RalsaLin.Document.Tables;

    /// <summary>
    /// TableStyleReader
    /// </summary>
    internal static class TableStyleReader
    {
        /// <summary>
        /// ReadTableCellProperties
        /// </summary>
        /// <param name="reader">reader</param>
        /// <returns>Returns TableCellFormatData</returns>
        private static TableCellFormatData ReadTableCellProperties(OdtXmlTextReader reader)
        {
            // Reads every attribute of the current table-cell-properties element into fresh cell
            // data. Values that interact are only collected during the loop and combined
            // afterwards, so the result does not depend on attribute order. These are the four
            // sides and their overall shorthands for border, border line width and padding, plus
            // writing mode and glyph orientation.
            var data = new TableCellFormatData();
            // format is built over data and receives the background color and borders, while data
            // itself gets alignment, wrapping, direction and padding and is what the method
            // returns.
            var format = new TableCellFormat(data);
            // A null in any of these collected values means the attribute was absent, which the
            // combining steps after the loop rely on.
            double? paddingAll = null;
            double? paddingBottom = null;
            double? paddingLeft = null;
            double? paddingRight = null;
            double? paddingTop = null;
            OdtFoBorder borderAll = null;
            OdtFoBorder borderBottom = null;
            OdtFoBorder borderLeft = null;
            OdtFoBorder borderRight = null;
            OdtFoBorder borderTop = null;
            OdtStyleBorderLine borderLineAll = null;
            OdtStyleBorderLine borderLineBottom = null;
            OdtStyleBorderLine borderLineLeft = null;
            OdtStyleBorderLine borderLineRight = null;
            OdtStyleBorderLine borderLineTop = null;
            string writingMode = null;
            string glyphOrientation = null;
            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "fo:background-color":
                        // A value that ToColor cannot turn into a color gives Color.Empty rather
                        // than leaving the property untouched.
                        format.BackgroundColor = pair.Value.ToColor() ?? Color.Empty;
                        break;

                    case "fo:border":
                        // The fo:border shorthand is tagged Outside, while each side-specific
                        // border is tagged with its own side.
                        borderAll = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Outside);
                        break;
                    case "fo:border-bottom":
                        borderBottom = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Bottom);
                        break;
                    case "fo:border-left":
                        borderLeft = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Left);
                        break;
                    case "fo:border-right":
                        borderRight = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Right);
                        break;
                    case "fo:border-top":
                        borderTop = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Top);
                        break;

                    case "style:border-line-width":
                        borderLineAll = OdtStyleBorderLine.Parse(pair.Value);
                        break;
                    case "style:border-line-width-bottom":
                        borderLineBottom = OdtStyleBorderLine.Parse(pair.Value);
                        break;
                    case "style:border-line-width-left":
                        borderLineLeft = OdtStyleBorderLine.Parse(pair.Value);
                        break;
                    case "style:border-line-width-right":
                        borderLineRight = OdtStyleBorderLine.Parse(pair.Value);
                        break;
                    case "style:border-line-width-top":
                        borderLineTop = OdtStyleBorderLine.Parse(pair.Value);
                        break;

                    case "style:glyph-orientation-vertical":
                        glyphOrientation = pair.Value;
                        break;
                    case "style:vertical-align":
                        data.VerticalAlignment = pair.Value.ToVerticalAlignment();
                        break;
                    case "fo:padding":
                        paddingAll = pair.Value.ToPoint();
                        break;
                    case "fo:padding-bottom":
                        paddingBottom = pair.Value.ToPoint();
                        break;
                    case "fo:padding-left":
                        paddingLeft = pair.Value.ToPoint();
                        break;
                    case "fo:padding-right":
                        paddingRight = pair.Value.ToPoint();
                        break;
                    case "fo:padding-top":
                        paddingTop = pair.Value.ToPoint();
                        break;
                    case "fo:wrap-option":
                        // Only the two listed keywords give a value; any other string sets
                        // WrapText to null.
                        data.WrapText = pair.Value switch
                        {
                            "wrap" => true,
                            "no-wrap" => false,
                            _ => default(bool?),
                        };
                        break;
                    case "style:writing-mode":
                        writingMode = pair.Value;
                        break;
                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        continue;
                }
            }

            // Text direction is derived from both attributes together and set only when at least
            // one was present, so a cell with neither keeps whatever direction data already has.
            if (writingMode != null || glyphOrientation != null)
            {
                data.TextDirection = OdtConversionExtensions.ToTableCellTextDirection(writingMode, glyphOrientation);
            }

            // The overall fo:padding, rounded, is passed as the final argument of all four
            // SetBorder calls. Each call also gets the side's own rounded padding, and the side's
            // border and line width alongside the overall ones, so SetBorder receives both the
            // side value and the shared value for every property.
            var lineWidthAll = paddingAll.RoundToInt();
            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Bottom,
                borderBottom,
                borderAll,
                borderLineBottom,
                borderLineAll,
                paddingBottom.RoundToInt(),
                lineWidthAll);
            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Left,
                borderLeft,
                borderAll,
                borderLineLeft,
                borderLineAll,
                paddingLeft.RoundToInt(),
                lineWidthAll);
            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Right,
                borderRight,
                borderAll,
                borderLineRight,
                borderLineAll,
                paddingRight.RoundToInt(),
                lineWidthAll);
            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Top,
                borderTop,
                borderAll,
                borderLineTop,
                borderLineAll,
                paddingTop.RoundToInt(),
                lineWidthAll);

            // Each side takes its own padding, then fo:padding, then any padding data already
            // holds, then 0. For example, fo:padding of 4 with fo:padding-left of 2 gives Left 2
            // and the other three sides 4; with neither attribute every side is 0 unless data
            // already had padding.
            data.Padding = new Padding(
                paddingLeft ?? paddingAll ?? data.Padding?.Left ?? 0,
                paddingTop ?? paddingAll ?? data.Padding?.Top ?? 0,
                paddingRight ?? paddingAll ?? data.Padding?.Right ?? 0,
                paddingBottom ?? paddingAll ?? data.Padding?.Bottom ?? 0);

            return data;
        }

        /// <summary>
        /// ReadTableColumnProperties
        /// </summary>
        /// <param name="reader">reader</param>
        /// <returns>Returns TableColumn</returns>
        private static TableColumn ReadTableColumnProperties(OdtXmlTextReader reader)
        {
            // Column properties keep only style:column-width, converted by ToPoint into
            // PreferredWidth; every other attribute is reported as skipped.
            var data = new TableColumn();
            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "style:column-width":
                        data.PreferredWidth = pair.Value.ToPoint();
                        break;
                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            return data;
        }

        /// <summary>
        /// ReadTableRowProperties
        /// </summary>
        /// <param name="reader">reader</param>
        /// <returns>Returns TableRowFormatData</returns>
        private static TableRowFormatData ReadTableRowProperties(OdtXmlTextReader reader)
        {
            // Row properties map keep-together and the two height attributes; any other attribute
            // is reported as skipped.
            var data = new TableRowFormatData();
            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "fo:keep-together":
                        // Only the exact value "always" forbids breaking a row across pages; any
                        // other value, such as "auto", allows it.
                        data.AllowBreakAcrossPages = pair.Value != "always";
                        break;
                    case "style:min-row-height":
                        // Minimum height maps to an AtLeast rule and row-height to Exact. When
                        // both appear, the one read later replaces the other because both assign
                        // Height.
                        data.Height = new TableRowHeight(pair.Value.ToPoint(), TableRowHeightRule.AtLeast);
                        break;
                    case "style:row-height":
                        data.Height = new TableRowHeight(pair.Value.ToPoint(), TableRowHeightRule.Exact);
                        break;
                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            return data;
        }

        /// <summary>
        /// ReadTableProperties
        /// </summary>
        /// <param name="reader">reader</param>
        /// <returns>Returns TableFormatData</returns>
        private static TableFormatData ReadTableProperties(OdtXmlTextReader reader)
        {
            var data = new TableFormatData();
            // Automatic resizing is turned off before any attribute is read, and no attribute in
            // the loop switches it back on.
            data.AutomaticallyResizeToFitContents = false;
            // Set once style:rel-width has been read, so a style:width that comes after it cannot
            // replace the relative width.
            bool isWidthSet = false;
            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "fo:background-color":
                        var color = pair.Value.ToColor();
                        // A color value that ToColor cannot parse leaves Shading as it is.
                        if (color == null)
                        {
                            break;
                        }

                        // Existing shading is updated through SetColor; otherwise a new
                        // ShadingData is made with only the color given.
                        data.Shading = data.Shading.HasValue
                            ? data.Shading.Value.SetColor(color.Value)
                            : new ShadingData(null, null, color.Value);
                        break;
                    case "style:width":
                        // A relative width wins regardless of order: style:width is skipped if
                        // rel-width came first, and overwritten by rel-width if it came after.
                        if (isWidthSet)
                        {
                            break;
                        }

                        data.PreferredWidth = new TableWidth(pair.Value.ToPoint(), TableWidthUnit.Point);
                        break;
                    case "style:rel-width":
                        isWidthSet = true;
                        data.PreferredWidth = new TableWidth(pair.Value.ToPoint() * 100, TableWidthUnit.Percentage);
                        break;
                    case "table:align":
                        data.Alignment = pair.Value.ToHorizontalAlignment();
                        break;
                    case "fo:margin-left":
                        data.IndentFromLeft = pair.Value.ToPoint();
                        break;
                    case "style:writing-mode":
                        // Only the right-to-left test on the writing mode is kept; the mode string
                        // itself is not stored.
                        data.RightToLeft = pair.Value.IsRightToLeft();
                        break;
                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            return data;
        }

        /// <summary>
        /// ReadTableCellStyle
        /// </summary>
        /// <param name="reader">reader</param>
        /// <param name="context">context</param>
        /// <param name="name">name</param>
        /// <returns>Returns OdtStyleBase</returns>
        public static OdtStyleBase ReadTableCellStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            // Stays null if the style has no table-cell-properties child, and the style is then
            // built with null data; with several such children the last one wins.
            TableCellFormatData data = null;
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:table-cell-properties":
                        // The property reader takes attributes from the reader's current element,
                        // so it has to run inside this loop while the reader is on that child.
                        data = ReadTableCellProperties(reader);
                        break;
                }
            }

            var style = new OdtTableCellStyle(data);
            // A named style is assigned into the context's cell-style collection under its name,
            // and a style without a name becomes the default cell style. The assignment expression
            // yields style, so the caller gets the same object that was stored.
            return name != null
                ? context.TableCellStyles[name] = style
                : context.DefaultTableCellStyle = style;
        }

        /// <summary>
        /// ReadTableColumnStyle
        /// </summary>
        /// <param name="reader">reader</param>
        /// <param name="context">context</param>
        /// <param name="name">name</param>
        /// <returns>Returns OdtStyleBase</returns>
        public static OdtStyleBase ReadTableColumnStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            // Same pattern as the cell style: data stays null when no properties child exists, the
            // last such child wins, and other children are ignored without a report.
            TableColumn data = null;
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:table-column-properties":
                        data = ReadTableColumnProperties(reader);
                        break;
                }
            }

            var style = new OdtTableColumnStyle(data);
            // Named column styles go into the name-keyed collection, and an unnamed one becomes
            // the default column style.
            return name != null
                ? context.TableColumnStyles[name] = style
                : context.DefaultTableColumnStyle = style;
        }

        /// <summary>
        /// ReadTableRowStyle
        /// </summary>
        /// <param name="reader">reader</param>
        /// <param name="context">context</param>
        /// <param name="name">name</param>
        /// <returns>Returns OdtStyleBase</returns>
        public static OdtStyleBase ReadTableRowStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            // Follows the same child walk and storage rule as the column and cell readers, using
            // table-row-properties.
            TableRowFormatData data = null;
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:table-row-properties":
                        data = ReadTableRowProperties(reader);
                        break;
                }
            }

            var style = new OdtTableRowStyle(data);
            return name != null
                ? context.TableRowStyles[name] = style
                : context.DefaultTableRowStyle = style;
        }

        /// <summary>
        /// ReadTableStyle
        /// </summary>
        /// <param name="reader">reader</param>
        /// <param name="context">context</param>
        /// <param name="name">name</param>
        /// <returns>Returns OdtStyleBase</returns>
        public static OdtStyleBase ReadTableStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            // Follows the same child walk using table-properties, and stores the resulting style
            // under its name or as the default table style.
            TableFormatData data = null;
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:table-properties":
                        data = ReadTableProperties(reader);
                        break;
                }
            }

            var style = new OdtTableStyle(data);
            return name != null
                ? context.TableStyles[name] = style
                : context.DefaultTableStyle = style;
        }
    }
}
