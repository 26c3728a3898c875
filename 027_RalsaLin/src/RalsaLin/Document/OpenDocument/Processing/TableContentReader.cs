/*
 * Rebuilds a Table model from an OpenDocument table element. ReadTable takes the table's style
 * from its attributes and then walks its children. A table-columns group yields columns, and a
 * table-header-rows group yields rows flagged to repeat on each page. Each plain table-row is read
 * cell by cell, and the content of every cell is handed to BlockContentReader. Style names are
 * resolved through the style maps in the reader context, which must already be filled before a
 * table is read; an unknown name leaves the default format in place. Attributes outside the
 * handled set are reported through PrintSkippedAttributeInfo and otherwise ignored.
 */
using System.Collections.Generic;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class TableContentReader
    {
        private static TableCell ReadTableCell(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var tableCell = new TableCell(context.Document);
            // Attributes are read before ReadBlocks consumes the cell's children, so the style and
            // spans come from the cell element itself.
            var attributes = reader.GetAttributes();

            foreach (var xAttribute in attributes)
            {
                switch (xAttribute.Key)
                {
                    case XmlnsPrefix.Table + ":style-name":
                        if (context.TableCellStyles.TryGetValue(xAttribute.Value, out var temp))
                        {
                            // Each cell gets its own new TableCellFormat object, built from the
                            // stored style's format data.
                            tableCell.CellFormat = new TableCellFormat(temp.TableCellFormatData);
                        }

                        break;
                    case XmlnsPrefix.Table + ":number-columns-spanned":
                        // int.Parse throws FormatException on non-numeric text and
                        // OverflowException outside the Int32 range. No range check follows, so
                        // zero or negative spans are stored as given.
                        tableCell.ColumnSpan = int.Parse(xAttribute.Value);
                        break;
                    case XmlnsPrefix.Table + ":number-rows-spanned":
                        tableCell.RowSpan = int.Parse(xAttribute.Value);
                        break;
                    default:
                        xAttribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }
            foreach (var block in BlockContentReader.ReadBlocks(reader, context))
            {
                tableCell.Blocks.Add(block.Block);
            }
            return tableCell;
        }

        private static TableColumn ReadTableColumn(OdtXmlTextReader reader, OdtReaderContext context, out int repeatCount)
        {
            // Stays null when the column has no style-name or its name is not in
            // TableColumnStyles. The caller still yields and adds that null.
            TableColumn tableColumn = null;
            repeatCount = 1;
            var attributes = reader.GetAttributes();

            foreach (var xAttribute in attributes)
            {
                switch (xAttribute.Key)
                {
                    // The repeat count is passed back to the caller, which adds the column that
                    // many times.
                    case XmlnsPrefix.Table + ":number-columns-repeated":
                        repeatCount = int.Parse(xAttribute.Value);
                        break;
                    case XmlnsPrefix.Table + ":style-name":
                        // Unlike cells and rows, the column object from the style map is returned
                        // as it is, so all columns with the same style share one instance.
                        if (context.TableColumnStyles.TryGetValue(xAttribute.Value, out var temp))
                        {
                            tableColumn = temp.TableColumn;
                        }

                        break;
                    default:
                        xAttribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            return tableColumn;
        }

        private static IEnumerable<TableColumn> ReadTableColumns(OdtXmlTextReader reader, OdtReaderContext context)
        {
            // This method is an iterator, so nothing is read until the caller enumerates it.
            // ReadTable enumerates it at once inside its foreach, while the reader is still on the
            // table-columns element. A result stored and enumerated later would read from wherever
            // the reader had moved by then.
            var incomingNodeNames = reader.ReadChildren();

            foreach (var tableColumnNodeName in incomingNodeNames)
            {
                if (tableColumnNodeName != XmlnsPrefix.Table + ":table-column")
                {
                    continue;
                }

                var tableColumn = ReadTableColumn(reader, context, out var repeatCount);

                // A repeat count of 3 yields the same column reference three times. A count of 0
                // or less yields nothing, and that column is dropped.
                for (var i = 0; i < repeatCount; i++)
                {
                    yield return tableColumn;
                }
            }
        }

        private static IEnumerable<TableRow> ReadTableHeaderRows(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var incomingNodeNames = reader.ReadChildren();

            foreach (var tableHeaderRowNodeName in incomingNodeNames)
            {
                if (tableHeaderRowNodeName != XmlnsPrefix.Table + ":table-row")
                {
                    continue;
                }

                var tableHeaderRow = ReadTableRow(reader, context);
                // The flag is set after ReadTableRow, which may already have replaced RowFormat
                // with one built from the row style. TableContentWriter counts the leading rows
                // that carry this flag to rebuild the header group.
                tableHeaderRow.RowFormat.RepeatOnEachPage = true;
                yield return tableHeaderRow;
            }
        }

        private static TableRow ReadTableRow(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var tableRow = new TableRow(context.Document);
            var attributes = reader.GetAttributes();

            foreach (var xAttribute in attributes)
            {
                if (xAttribute.Key == XmlnsPrefix.Table + ":style-name")
                {
                    if (context.TableRowStyles.TryGetValue(xAttribute.Value, out var temp))
                    {
                        tableRow.RowFormat = new TableRowFormat(temp.TableRowFormatData);
                    }
                }
                else
                {
                    xAttribute.Key.PrintSkippedAttributeInfo();
                }
            }

            var incomingNodeNames = reader.ReadChildren();

            foreach (var tableCellNodeName in incomingNodeNames)
            {
                // Only table-cell children become cells, and covered-table-cell placeholders are
                // skipped. Cells therefore holds real cells alone, and covered positions are
                // implied by the spans of earlier cells.
                if (tableCellNodeName != XmlnsPrefix.Table + ":table-cell")
                {
                    continue;
                }

                var tableCell = ReadTableCell(reader, context);

                tableRow.Cells.Add(tableCell);
            }

            return tableRow;
        }

        public static Table ReadTable(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var table = new Table(context.Document);
            var attributes = reader.GetAttributes();

            foreach (var xAttribute in attributes)
            {
                if (xAttribute.Key == XmlnsPrefix.Table + ":style-name")
                {
                    if (context.TableStyles.TryGetValue(xAttribute.Value, out var temp))
                    {
                        // Only a style found in TableStyles reaches CheckMasterPageChange. A table
                        // whose style name is unknown makes no such call.
                        context.CheckMasterPageChange(temp.MasterPageName);

                        table.TableFormat = new TableFormat(temp.TableFormatData);
                    }
                }
                else
                {
                    xAttribute.Key.PrintSkippedAttributeInfo();
                }
            }

            var incomingNodeNames = reader.ReadChildren();

            foreach (var incomingNodeName in incomingNodeNames)
            {
                // Header rows and plain rows are appended to the same Rows collection in document
                // order; only RepeatOnEachPage sets the header rows apart. Child names not listed
                // here match no case and are passed over.
                switch (incomingNodeName)
                {
                    case XmlnsPrefix.Table + ":table-columns":
                        foreach (var tableColumn in ReadTableColumns(reader, context))
                        {
                            table.Columns.Add(tableColumn);
                        }

                        break;
                    case XmlnsPrefix.Table + ":table-header-rows":
                        foreach (var headerRow in ReadTableHeaderRows(reader, context))
                        {
                            table.Rows.Add(headerRow);
                        }

                        break;
                    case XmlnsPrefix.Table + ":table-row":
                        var tableRow = ReadTableRow(reader, context);
                        table.Rows.Add(tableRow);
                        break;
                }
            }

            return table;
        }
    }
}
