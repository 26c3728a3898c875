/*
 * Rebuilds a Table from an ODF table:table element. ReadTable reads the table's own attributes,
 * then walks its children, adding columns from table:table-columns, header rows from
 * table:table-header-rows and ordinary rows in document order. Each row reader creates cells, and
 * each cell hands its content to BlockContentReader. Every reader takes the current element's
 * attributes before enumerating ReadChildren, reports unknown attributes through
 * PrintSkippedAttributeInfo, and ignores child elements it has no case for. Styles are resolved by
 * name through the OdtReaderContext dictionaries, and a name not found there leaves the object's
 * format as constructed.
 */
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Office.Document.OpenDocument.Styles;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class TableContentReader
    {
        #region Methods

        /// <summary>
        /// Builds one cell. A known style name gives the cell a new TableCellFormat from that
        /// style's data, while an unknown name keeps the constructed format. Spans are parsed with
        /// invariant number rules, so int.Parse throws FormatException on text that is not an
        /// integer.
        /// </summary>
        static TableCell ReadTableCell(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var tableCell = new TableCell(context.Document);

            foreach (var keyValue in reader.GetAttributes())
            {
                switch (keyValue.Key)
                {
                    case "table:style-name":
                        if (context.TableCellStyles.TryGetValue(keyValue.Value, out var tableCellStyle))
                            tableCell.CellFormat = new TableCellFormat(tableCellStyle.TableCellFormatData);

                        break;
                    case "table:number-columns-spanned":
                        tableCell.ColumnSpan = int.Parse(keyValue.Value, NumberFormatInfo.InvariantInfo);
                        break;
                    case "table:number-rows-spanned":
                        tableCell.RowSpan = int.Parse(keyValue.Value, NumberFormatInfo.InvariantInfo);
                        break;
                    default:
                        keyValue.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            // Content is read only after the attributes, and the Block of every item the block
            // reader yields is appended to the cell in order.
            foreach (var block in BlockContentReader.ReadBlocks(reader, context))
                tableCell.Blocks.Add(block.Block);

            return tableCell;
        }

        /// <summary>
        /// Returns null when the column has no style-name or its name is not among the known column
        /// styles. The caller then drops the column and all its repeats, since repeatCount only
        /// matters for a non-null result.
        /// </summary>
        static TableColumn? ReadTableColumn(OdtXmlTextReader reader, OdtReaderContext context, out int repeatCount)
        {
            TableColumn? tableColumn = null;
            repeatCount = 1;

            foreach (var keyValue in reader.GetAttributes())
            {
                switch (keyValue.Key)
                {
                    case "table:number-columns-repeated":
                        // The repeat count is passed back to the caller, which adds the column
                        // that many times.
                        repeatCount = int.Parse(keyValue.Value, NumberFormatInfo.InvariantInfo);
                        break;
                    case "table:style-name":
                        if (context.TableColumnStyles.TryGetValue(keyValue.Value, out var tableColumnStyle))
                            tableColumn = tableColumnStyle.TableColumn;

                        break;
                    default:
                        keyValue.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            return tableColumn;
        }

        /// <summary>
        /// An iterator, so the reader only advances through the table:table-columns children while
        /// ReadTable enumerates it, which happens at once inside the matching case.
        /// </summary>
        static IEnumerable<TableColumn> ReadTableColumns(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "table:table-column":
                        // The same TableColumn instance is yielded repeatCount times. A
                        // number-columns-repeated of 3 adds three entries that all refer to one
                        // object, and a count of 0 adds none.
                        TableColumn? tableColumn = ReadTableColumn(reader, context, out int repeatCount);
                        if (tableColumn != null)
                            for (int i = 0; i < repeatCount; i++)
                                yield return tableColumn;

                        break;
                }
            }
        }

        static IEnumerable<TableRow> ReadTableHeaderRows(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "table:table-row":
                        var tableRow = ReadTableRow(reader, context);
                        // Set after ReadTableRow so it overrides whatever the row style supplied;
                        // TableContentWriter counts leading rows with this flag to rebuild the
                        // header block.
                        tableRow.RowFormat.RepeatOnEachPage = true;
                        yield return tableRow;
                        break;
                }
            }
        }

        static TableRow ReadTableRow(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var tableRow = new TableRow(context.Document);

            foreach (var keyValue in reader.GetAttributes())
            {
                switch (keyValue.Key)
                {
                    case "table:style-name":
                        if (context.TableRowStyles.TryGetValue(keyValue.Value, out var tableRowStyle))
                            tableRow.RowFormat = new TableRowFormat(tableRowStyle.TableRowFormatData);

                        break;
                    default:
                        keyValue.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            // Only table:table-cell children become cells. Covered cells and any other child are
            // skipped, so slots spanned by a neighbour leave no entry in Cells.
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "table:table-cell":
                        tableRow.Cells.Add(ReadTableCell(reader, context));
                        break;
                }
            }
            return tableRow;
        }

        public static Table ReadTable(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var table = new Table(context.Document);

            foreach (var keyValue in reader.GetAttributes())
            {
                switch (keyValue.Key)
                {
                    case "table:style-name":
                        if (context.TableStyles.TryGetValue(keyValue.Value, out var tableStyle))
                        {
                            // Check if new section must be created.
                            context.CheckMasterPageChange(tableStyle.MasterPageName);

                            table.TableFormat = new TableFormat(tableStyle.TableFormatData);
                        }

                        break;
                    default:
                        keyValue.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            // Header rows and plain rows go into the same Rows list in the order they appear, so
            // header rows stay first only when the file lists them first.
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "table:table-columns":
                        foreach (var tableColumn in ReadTableColumns(reader, context))
                            table.Columns.Add(tableColumn);

                        break;
                    case "table:table-header-rows":
                        foreach (var tableRow in ReadTableHeaderRows(reader, context))
                            table.Rows.Add(tableRow);

                        break;
                    case "table:table-row":
                        table.Rows.Add(ReadTableRow(reader, context));
                        break;
                }
            }
            return table;
        }
        #endregion
    }
}
