/*
 * Writes a Table as an ODF table:table element. WriteTable emits the column definitions first. It
 * then builds one grid with GetCellIndexes that maps every row and column position either to an
 * index into that row's Cells or to -1. The header block and the body rows are both written from
 * that shared grid, so every row gets exactly one table-cell or covered-table-cell per column.
 * TableDepth on the context is raised for the duration of the write and lowered afterwards.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    static class TableContentWriter
    {
        #region Methods

        /// <summary>
        /// int.MinValue marks a slot no cell has claimed yet. Each row walks its columns with its
        /// own cell pointer, so a slot already set to -1 by an earlier span is passed over without
        /// consuming a cell. Example: row 0 holds A with RowSpan 2 and B, and row 1 holds C. Row 0
        /// gives 0,1 and marks slot (1,0) as -1, so row 1 gives -1,0 and C lands in column 1.
        /// </summary>
        static int[,] GetCellIndexes(Table table)
        {
            int rowCount = table.RowCount;
            int columnCount = table.ColumnCount;
            var indexes = new int[rowCount, columnCount];

            for (int rowIndex = 0; rowIndex < rowCount; rowIndex++)
                for (int columnIndex = 0; columnIndex < columnCount; columnIndex++)
                    indexes[rowIndex, columnIndex] = int.MinValue;

            for (int rowIndex = 0; rowIndex < rowCount; rowIndex++)
            {
                var row = table.Rows[rowIndex];
                for (int columnIndex = 0, cellIndex = 0; columnIndex < columnCount; columnIndex++)
                {
                    if (indexes[rowIndex, columnIndex] == int.MinValue)
                    {
                        // Cell can be null for cell at start, when table cell count is less than column count.
                        if (row.Cells.Count <= cellIndex)
                        {
                            indexes[rowIndex, columnIndex] = -1;
                            continue;
                        }

                        var cell = row.Cells[cellIndex];

                        indexes[rowIndex, columnIndex] = cellIndex;

                        // Set all spanned cells to -1.
                        for (int spanRowIndex = 0; spanRowIndex < cell.RowSpan && rowIndex + spanRowIndex < rowCount; spanRowIndex++)
                            for (int spanColumnIndex = 0; spanColumnIndex < cell.ColumnSpan && columnIndex + spanColumnIndex < columnCount; spanColumnIndex++)
                                if (spanRowIndex != 0 || spanColumnIndex != 0)
                                    indexes[rowIndex + spanRowIndex, columnIndex + spanColumnIndex] = -1;

                        cellIndex++;
                    }
                }
            }
            return indexes;
        }

        /// <summary>
        /// Counts only the unbroken run of leading rows with RepeatOnEachPage. Flags true, true,
        /// false, true give 2, and the fourth row is written as an ordinary row.
        /// </summary>
        static int GetHeaderCount(Table table)
        {
            int headerCount = 0;
            foreach (var row in table.Rows)
            {
                if (!row.RowFormat.RepeatOnEachPage)
                    break;

                headerCount++;
            }
            return headerCount;
        }

        static void WriteCoveredTableCell(OdtXmlTextWriter writer)
        {
            writer.WriteEmptyElement("table:covered-table-cell");
        }

        static void WriteTableCell(OdtXmlTextWriter writer, OdtWriterContext context, TableCell cell)
        {
            // The indexer requires the context to already hold a style name for this exact
            // CellFormat.
            string styleName = context.TableCellFormatStyleNames[cell.CellFormat];

            // Start write to element.
            writer.StartElement("table:table-cell")
                .WithAttribute("table:style-name", styleName);

            // Check if column or row are spanned.
            if (cell.ColumnSpan > 1)
                writer.WithAttribute("table:number-columns-spanned", cell.ColumnSpan);
            if (cell.RowSpan > 1)
                writer.WithAttribute("table:number-rows-spanned", cell.RowSpan);

            // Write table cell blocks.
            BlockContentWriter.WriteBlocks(writer, context, cell.Blocks);

            // End write to element.
            writer.EndElement();
        }

        static void WriteTableColumn(OdtXmlTextWriter writer, OdtWriterContext context, TableColumn? tableColumn, TableCell? tableCell)
        {
            // A style registered for the column itself takes priority; otherwise the name
            // registered for the given cell is used.
            string styleName =
                    context.TableColumnStyleNames.GetValueOrDefault(tableColumn) ??
                    context.TableCellColumnStyleNames.GetValueOrDefault(tableCell)!;

            writer.StartElement("table:table-column")
                .WithAttribute("table:style-name", styleName)
                .EndElement();
        }

        static void WriteTableColumns(OdtXmlTextWriter writer, OdtWriterContext context, Table table)
        {
            writer.StartElement("table:table-columns");
            for (int columnIndex = 0; columnIndex < table.ColumnCount; columnIndex++)
            {
                // Check if table column is created for this table column index.
                if (table.Columns.Count <= columnIndex)
                {
                    var tableCell = table.Rows.SelectMany(x => x.Cells).FirstOrDefault(x => x.ColumnIndex == columnIndex);

                    WriteTableColumn(writer, context, null, tableCell);
                }
                else
                {
                    var tableColumn = table.Columns[columnIndex];
                    WriteTableColumn(writer, context, tableColumn, null);
                }
            }
            writer.EndElement();
        }

        static void WriteTableHeaderRows(OdtXmlTextWriter writer, OdtWriterContext context, IEnumerable<TableRow> rows,
            int[,] indexes)
        {
            writer.StartElement("table:table-header-rows");
            foreach (var row in rows)
                WriteTableRow(writer, context, row, indexes, row.Index);

            writer.EndElement();
        }

        static void WriteTableRow(OdtXmlTextWriter writer, OdtWriterContext context, TableRow row, int[,] indexes,
            int rowIndex)
        {
            string styleName = context.TableRowFormatStyleNames[row.RowFormat];

            writer.StartElement("table:table-row")
                .WithAttribute("table:style-name", styleName);

            for (int columnIndex = 0, columnCount = indexes.GetLength(1); columnIndex < columnCount; columnIndex++)
            {
                // The grid row comes from row.Index, so it must match the row's position in
                // table.Rows for the grid entries to line up.
                int cellIndex = indexes[rowIndex, columnIndex];

                if (cellIndex == -1)
                    WriteCoveredTableCell(writer);
                else
                    WriteTableCell(writer, context, row.Cells[cellIndex]);
            }
            writer.EndElement();
        }

        public static void WriteTable(OdtXmlTextWriter writer, OdtWriterContext context, Table table)
        {
            // The depth stays raised while cell blocks are written, so content nested inside this
            // table sees a depth one greater.
            context.TableDepth++;

            string styleName = context.TableFormatStyleNames[table.TableFormat];
            writer.StartElement("table:table")
                .WithAttribute("table:style-name", styleName);

            WriteTableColumns(writer, context, table);

            // The grid is built once and shared by header and body rows, so spans crossing from
            // the header into the body still cover the right slots.
            int[,] indexes = GetCellIndexes(table);
            int headerCount = GetHeaderCount(table);

            if (headerCount > 0)
                WriteTableHeaderRows(writer, context, table.Rows.Take(headerCount), indexes);

            foreach (var row in table.Rows.Skip(headerCount))
                WriteTableRow(writer, context, row, indexes, row.Index);

            writer.EndElement();

            context.TableDepth--;
        }
        #endregion
    }
}
