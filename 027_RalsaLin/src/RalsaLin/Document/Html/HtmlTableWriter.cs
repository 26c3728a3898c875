// Used by HtmlBlockWriter: a table of the document as an HTML table, each cell with its span, size,
// background, borders, padding and vertical alignment, its blocks written by the block writer.
using System.Globalization;
using System.Text;
using RalsaLin.Document.Tables;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.Html
{
    internal sealed class HtmlTableWriter
    {
        private readonly XWriter writer;
        private readonly HtmlBlockWriter blockWriter;
        private readonly HtmlSaveOptions options;

        public HtmlTableWriter(XWriter writer, HtmlBlockWriter blockWriter, HtmlSaveOptions options)
        {
            this.writer = writer;
            this.blockWriter = blockWriter;
            this.options = options;
        }

        public void WriteTable(Table table, bool ignoreParagraphCount)
        {
            TableFormat tableFormat = table.TableFormat;
            writer.WriteStartElement("table");
            if (!options.IgnoreStyles)
            {
                var style = new StringBuilder("border-collapse:collapse;");
                AppendWidth(style, tableFormat.PreferredWidth);
                switch (tableFormat.Alignment)
                {
                    case HorizontalAlignment.Center:
                        style.Append("margin-left:auto;margin-right:auto;");
                        break;
                    case HorizontalAlignment.Right:
                        style.Append("margin-left:auto;margin-right:0;");
                        break;
                    default:
                        if (tableFormat.IndentFromLeft != 0)
                            style.AppendFormat(CultureInfo.InvariantCulture, "margin-left:{0}pt;", tableFormat.IndentFromLeft);
                        break;
                }
                if (!tableFormat.BackgroundColor.IsEmpty)
                    style.Append("background-color:#").Append(HtmlStyleUtility.ColorToRgbString(tableFormat.BackgroundColor)).Append(';');
                writer.WriteAttribute("style", style.ToString());
            }
            if (tableFormat.RightToLeft)
                writer.WriteAttribute("dir", "rtl");

            foreach (TableRow row in table.Rows)
            {
                if (row.RowFormat.Hidden)
                    continue;

                writer.WriteStartElement("tr");
                foreach (TableCell cell in row.Cells)
                    WriteCell(cell, ignoreParagraphCount);
                writer.WriteEndElement();
            }

            writer.WriteEndElement();
        }

        private void WriteCell(TableCell cell, bool ignoreParagraphCount)
        {
            TableCellFormat cellFormat = cell.CellFormat;
            writer.WriteStartElement("td");
            if (cell.ColumnSpan > 1)
                writer.WriteAttribute("colspan", cell.ColumnSpan);
            if (cell.RowSpan > 1)
                writer.WriteAttribute("rowspan", cell.RowSpan);

            if (!options.IgnoreStyles)
            {
                var style = new StringBuilder();
                AppendWidth(style, cellFormat.PreferredWidth);
                switch (cellFormat.VerticalAlignment)
                {
                    case VerticalAlignment.Center:
                        style.Append("vertical-align:middle;");
                        break;
                    case VerticalAlignment.Bottom:
                        style.Append("vertical-align:bottom;");
                        break;
                    default:
                        style.Append("vertical-align:top;");
                        break;
                }
                if (!cellFormat.BackgroundColor.IsEmpty)
                    style.Append("background-color:#").Append(HtmlStyleUtility.ColorToRgbString(cellFormat.BackgroundColor)).Append(';');
                Padding padding = cellFormat.Padding;
                style.AppendFormat(CultureInfo.InvariantCulture, "padding:{0}pt {1}pt {2}pt {3}pt;", padding.Top, padding.Right, padding.Bottom, padding.Left);
                style.Append(HtmlStyleUtility.GetBordersStyle(cellFormat.Borders, null, true, true, true, true, false));
                writer.WriteAttribute("style", style.ToString());
            }

            blockWriter.WriteBlocks(cell.Blocks, false, ignoreParagraphCount);
            writer.WriteEndElement();
        }

        private static void AppendWidth(StringBuilder style, TableWidth width)
        {
            switch (width.Unit)
            {
                case TableWidthUnit.Point:
                    style.AppendFormat(CultureInfo.InvariantCulture, "width:{0}pt;", width.Value);
                    break;
                case TableWidthUnit.Percentage:
                    style.AppendFormat(CultureInfo.InvariantCulture, "width:{0}%;", width.Value);
                    break;
            }
        }
    }
}
