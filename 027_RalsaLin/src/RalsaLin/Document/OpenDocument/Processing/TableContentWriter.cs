/*
 * Serializes a Table as an OpenDocument table element. WriteTable first writes one table-column
 * per grid column. It then builds a grid that maps each row and column position either to an index
 * into that row's Cells or to -1 for a position covered by another cell's span. Leading rows
 * marked RepeatOnEachPage go into a table-header-rows group, and the rest follow as plain rows.
 * Each row emits one element per grid column, either a real cell or a covered-table-cell
 * placeholder. Style names come from context maps keyed by the format objects, so those maps must
 * already hold every format the table uses.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class TableContentWriter
    {
        /// <summary>
        /// Returns a multi-dimensional array with indexes mapped to this table.
        /// </summary>
        /// <remarks>
        /// Value -1 is for marking cells to be ignored.
        /// </remarks>
        private static int[,] GetCellIndexes(Table table)
        {
            var rowCount = table.RowCount;
            var columnCount = table.ColumnCount;
            var result = new int[rowCount, columnCount];

            for (int rowIndex = 0; rowIndex < rowCount; rowIndex++)
            {
                for (int columnIndex = 0; columnIndex < columnCount; columnIndex++)
                {
                    // int.MinValue marks a slot that is not yet assigned. It differs from -1, so
                    // the second pass can tell an open slot from one already claimed by a span.
                    result[rowIndex, columnIndex] = int.MinValue;
                }
            }

            for (int rowIndex = 0; rowIndex < rowCount; rowIndex++)
            {
                var row = table.Rows[rowIndex];
                var logicalCellIndex = 0;
                for (int columnIndex = 0; columnIndex < columnCount; columnIndex++)
                {
                    // Only an open slot consumes the next cell from row.Cells; a slot set to -1 by
                    // a span from above is stepped over. Example: row 0 holds A with RowSpan 2,
                    // then B and C, and row 1 holds D and E. Row 0 maps to 0,1,2 and marks slot
                    // (1,0) as -1, so row 1 maps to -1,0,1 and D lands in column 1.
                    if (result[rowIndex, columnIndex] == int.MinValue)
                    {
                        // A row with fewer cells than open slots gets -1 in the remaining slots,
                        // and those are later written as covered cells. Cells still left once a
                        // row's slots are filled get no slot and are never written.
                        if (row.Cells.Count <= logicalCellIndex)
                        {
                            result[rowIndex, columnIndex] = -1;
                            continue;
                        }

                        var cell = row.Cells[logicalCellIndex];

                        result[rowIndex, columnIndex] = logicalCellIndex;
                        // Both span loops stop at the grid edge, so a span that reaches past the
                        // last row or column only marks slots that exist.
                        for (int rowIndex2 = 0; rowIndex2 < cell.RowSpan && rowIndex + rowIndex2 < rowCount; rowIndex2++)
                        {
                            for (int columnIndex2 = 0; columnIndex2 < cell.ColumnSpan && columnIndex + columnIndex2 < columnCount; columnIndex2++)
                            {
                                if (rowIndex2 == 0 && columnIndex2 == 0)
                                {
                                    // Skip pivot table.
                                }
                                else
                                {
                                    result[rowIndex + rowIndex2, columnIndex + columnIndex2] = -1;
                                }
                            }
                        }
                        logicalCellIndex++;
                    }
                }
            }

            return result;
        }

        private static int GetHeaderCount(Table table)
        {
            // Counts leading rows only. Flags true, true, false, true give 2, and the fourth row
            // is written as a plain row.
            int rowIndex = 0;

            foreach (var row in table.Rows)
            {
                if (!row.RowFormat.RepeatOnEachPage)
                {
                    break;
                }

                rowIndex++;
            }

            return rowIndex;
        }
        
        private static void WriteCoveredTableCell(OdtXmlTextWriter writer)
        {
            writer.WriteEmptyElement(XmlnsPrefix.Table + ":covered-table-cell");
        }

        private static void WriteTableCell(OdtXmlTextWriter writer, OdtWriterContext context, TableCell cell)
        {
            var tableCellStyleName = context.TableCellFormatStyleNames[cell.CellFormat];

            writer
                .StartElement(XmlnsPrefix.Table + ":table-cell")
                .WithAttribute(XmlnsPrefix.Table + ":style-name", tableCellStyleName);

            if (cell.ColumnSpan > 1)
            {
                // Spans are written only when greater than 1, because a span of 1 is the default.
                writer.WithAttribute(XmlnsPrefix.Table + ":number-columns-spanned", cell.ColumnSpan);
            }

            if (cell.RowSpan > 1)
            {
                writer.WithAttribute(XmlnsPrefix.Table + ":number-rows-spanned", cell.RowSpan);
            }

            BlockContentWriter.WriteBlocks(writer, context, cell.Blocks);

            writer.EndElement();

        }
        
        private static void WriteTableColumn(OdtXmlTextWriter writer, OdtWriterContext context, TableColumn tableColumn, TableCell tableCell)
        {
            // The column's own style name comes first. When that lookup gives null, the name
            // registered for the cell is used instead.
            var tableColumnStyleName = context.TableColumnStyleNames.GetValueOrDefault(tableColumn) ??
                                       context.TableCellColumnStyleNames.GetValueOrDefault(tableCell);

            writer
                .StartElement(XmlnsPrefix.Table + ":table-column")
                .WithAttribute(XmlnsPrefix.Table + ":style-name", tableColumnStyleName)
                .EndElement();
        }

        private static void WriteTableColumns(OdtXmlTextWriter writer, OdtWriterContext context, Table table)
        {
            writer.StartElement(XmlnsPrefix.Table + ":table-columns");

            for (var columnIndex = 0; columnIndex < table.ColumnCount; columnIndex++)
            {
                if (table.Columns.Count <= columnIndex)
                {
                    // Positions past the end of the Columns list take their style from the first
                    // cell, in any row, whose ColumnIndex equals the position. firstCell is null
                    // when no cell reports that index.
                    var firstCell = table.Rows.SelectMany(x => x.Cells).FirstOrDefault(x => x.ColumnIndex == columnIndex);
                    WriteTableColumn(writer, context, null, firstCell);
                }
                else
                {
                    var tableColumn = table.Columns[columnIndex];
                    WriteTableColumn(writer, context, tableColumn, null);
                }
            }

            writer.EndElement();
        }

        private static void WriteTableHeaderRows(OdtXmlTextWriter writer, OdtWriterContext context, IEnumerable<TableRow> rows, int[,] indexes)
        {
            writer.StartElement(XmlnsPrefix.Table + ":table-header-rows");

            foreach (var row in rows)
            {
                // row.Index selects the grid row, so it must equal the row's position in
                // table.Rows, which is how GetCellIndexes numbered the grid.
                WriteTableRow(writer, context, row, indexes, row.Index);
            }

            writer.EndElement();
        }

        private static void WriteTableRow(OdtXmlTextWriter writer, OdtWriterContext context, TableRow row, int[,] indexes, int rowIndex)
        {
            var tableRowStyleName = context.TableRowFormatStyleNames[row.RowFormat];

            writer
                .StartElement(XmlnsPrefix.Table + ":table-row")
                .WithAttribute(XmlnsPrefix.Table + ":style-name", tableRowStyleName);

            // Each grid position yields exactly one element, so every written row has ColumnCount
            // children whatever its own cell count.
            var columnCount = indexes.GetLength(1);
    
            for (int columnIndex = 0; columnIndex < columnCount; columnIndex++)
            {
                var cellIndex = indexes[rowIndex, columnIndex];

                if (cellIndex == -1)
                {
                    WriteCoveredTableCell(writer);
                }
                else
                {
                    // A non-negative grid value is a position in this row's Cells list, not a
                    // column number.
                    WriteTableCell(writer, context, row.Cells[cellIndex]);
                }
            }

            writer.EndElement();
        }

        public static void WriteTable(OdtXmlTextWriter writer, OdtWriterContext context, Table table)
        {
            // TableDepth is one higher for everything written inside this table, including tables
            // nested in cell blocks, and drops back once the table is closed.
            context.TableDepth++;

            var tableStyleName = context.TableFormatStyleNames[table.TableFormat];

            writer
                .StartElement(XmlnsPrefix.Table + ":table")
                .WithAttribute(XmlnsPrefix.Table + ":style-name", tableStyleName);

            WriteTableColumns(writer, context, table);

            var indexes = GetCellIndexes(table);

            var headerCount = GetHeaderCount(table);

            if (headerCount > 0)
            {
                WriteTableHeaderRows(writer, context, table.Rows.Take(headerCount), indexes);
            }

            foreach (var row in table.Rows.Skip(headerCount))
            {
                WriteTableRow(writer, context, row, indexes, row.Index);
            }

            writer.EndElement();

            context.TableDepth--;
        }
    }
}
