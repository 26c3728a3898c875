/*
 * Computes table and cell widths from their preferred widths, and rebuilds a table's column grid
 * and merges from each row's cell widths. GetCalculatedTableWidth and GetCalculatedTableCellWidth
 * call each other. A percentage or auto table resolves against its section, the section of its
 * header/footer, or its enclosing cell, and a percentage or auto cell resolves against its table.
 * FixTableCellMerging uses GetCalculatedTableCellOffset to place each cell's right edge and turns
 * the distinct edges into columns. It then sets column spans and folds RowSpan markers of 1, 2 and
 * 3 into real row spans, so it has to run while cells still carry those widths and markers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Rtf
{
    /// <summary>
    /// テーブルに関する、ラスター型ワープロ文書特有の処理をまとめたクラスです。
    /// </summary>
    internal static class RtfTableHelper
    {
        /// <summary>
        /// A point value is returned as it is, a percentage is taken of the parent's available
        /// width, and auto takes the whole parent width. A parent of any other element type, or an
        /// unlisted unit, leaves the result at 0.
        /// </summary>
        public static double GetCalculatedTableWidth(Table table)
        {
            // This base is used only when the table has no parent, for example 50 percent gives
            // 100 * 50 / 100 = 50.
            double DefaultWidth = 100;

            double result = 0;
            TableFormat format = table.TableFormat;
            switch (format.PreferredWidth.Unit)
            {
                case TableWidthUnit.Point:
                    result = format.PreferredWidth.Value;
                    break;

                case TableWidthUnit.Percentage:
                    double percentage = format.PreferredWidth.Value;
                    if (table.Parent != null)
                    {
                        switch (table.Parent.ElementType)
                        {
                            case ElementType.Section:
                                result = GetSectionWidth((Section)table.Parent) * percentage / 100;
                                break;

                            // A header or footer has no page setup of its own, so the width comes
                            // from the section that owns it.
                            case ElementType.HeaderFooter:
                                result = GetSectionWidth(((HeaderFooter)table.Parent).Parent) * percentage / 100;
                                break;

                            // A nested table takes its percentage of the enclosing cell's
                            // calculated width, which can in turn recurse into that cell's own
                            // table.
                            case ElementType.TableCell:
                                result = GetCalculatedTableCellWidth((TableCell)table.Parent) * percentage / 100;
                                break;
                        }
                    }
                    else
                    {
                        result = DefaultWidth * percentage / 100;
                    }
                    break;

                // Auto takes the parent's full available width, found the same way as the
                // percentage base but without scaling.
                case TableWidthUnit.Auto:
                    if (table.Parent != null)
                    {
                        switch (table.Parent.ElementType)
                        {
                            case ElementType.Section:
                                result = GetSectionWidth((Section)table.Parent);
                                break;

                            case ElementType.HeaderFooter:
                                result = GetSectionWidth(((HeaderFooter)table.Parent).Parent);
                                break;

                            case ElementType.TableCell:
                                result = GetCalculatedTableCellWidth((TableCell)table.Parent);
                                break;
                        }
                    }
                    else
                    {
                        result = DefaultWidth;
                    }
                    break;
            }

            return result;
        }

        /// <summary>
        /// This is the usable width between the side margins, for example a page width of 612 with
        /// margins of 72 on each side gives 468.
        /// </summary>
        private static double GetSectionWidth(Section section)
        {
            PageSetup setup = section.PageSetup;
            return setup.PageWidth - setup.PageMargins.Left - setup.PageMargins.Right;
        }

        /// <summary>
        /// Calculates the final width of the given cell, based on the Word definition of percentage.
        /// </summary>
        /// <param name="tableCell">The cell to calculate.</param>
        /// <returns>The calculated width value.</returns>
        /// <remarks>
        /// Word 97, 2000 and 2003 use the width of the parent table. As for Word 2007, this method properly calculates
        /// the width of the parent table cell, which contains the target cell.
        /// </remarks>
        public static double GetCalculatedTableCellWidth(TableCell tableCell)
        {
            double result = 0;

            TableCellFormat format = tableCell.CellFormat;
            // The cell's parent is its row and the row's parent is the table, so the cell must
            // already sit in a row of a table.
            Table table = tableCell.Parent.Parent;
            switch (format.PreferredWidth.Unit)
            {
                case TableWidthUnit.Point:
                    result = format.PreferredWidth.Value;
                    break;

                // Example: a 25 percent cell in a table whose calculated width is 400 gives 100.
                case TableWidthUnit.Percentage:
                    double percentage = format.PreferredWidth.Value;
                    result = GetCalculatedTableWidth(table) * percentage / 100;
                    break;

                case TableWidthUnit.Auto:
                    // Inherits the width from the parent table.
                    if (table.Columns.Count >= tableCell.ColumnIndex + tableCell.ColumnSpan)
                    {
                        // When the column grid covers every column the cell spans, the width is
                        // the sum of those columns, for example a cell at index 1 spanning 2 of
                        // columns 100, 80 and 60 gives 80 + 60 = 140.
                        for (int i = 0; i < tableCell.ColumnSpan; i++)
                        {
                            result += table.Columns[tableCell.ColumnIndex + i].PreferredWidth;
                        }
                    }
                    else
                    {
                        // Otherwise the width is borrowed from a cell at the same position in
                        // another row whose width is not auto.
                        var rowIndex = tableCell.Parent.Index;

                        var cellIndex = tableCell.Parent.Cells.IndexOf(tableCell);
                        // LastOrDefault picks the last earlier row, by Index, whose cell at this
                        // position has a non-auto width, and rows with too few cells are passed
                        // over.
                        var oldTableCell = table.Rows.LastOrDefault(_ => _.Index <= rowIndex - 1 && _.Cells.Count > cellIndex && _.Cells[cellIndex].CellFormat?.PreferredWidth.Unit != TableWidthUnit.Auto)?.Cells[cellIndex];
                        if (oldTableCell != null)
                        {
                            result = GetCalculatedTableCellWidth(oldTableCell);
                        }
                        else
                        {
                            // With no such earlier row, the first row in the table that has a
                            // non-auto cell at this position is used, and that row can lie below
                            // this one.
                            var newTableCell = table.Rows.FirstOrDefault(_ => _.Cells.Count > cellIndex && _.Cells[cellIndex].CellFormat?.PreferredWidth.Unit != TableWidthUnit.Auto)?.Cells[cellIndex];
                            // The check against the same cell keeps this cell from reading its
                            // own width.
                            if (newTableCell != null && newTableCell != tableCell)
                            {
                                result = GetCalculatedTableCellWidth(newTableCell);
                            }
                            else
                            {
                                // As a last resort the table width is split evenly by column
                                // count, so a cell spanning 2 of 4 columns in a 400-wide table
                                // gets 200.
                                double ratio = (double)tableCell.ColumnSpan / table.ColumnCount;
                                result = GetCalculatedTableWidth(table) * ratio;
                            }
                        }
                    }
                    break;
            }

            return result;
        }

        /// <summary>
        /// The first pass gathers the running right edge of every cell in every row and treats
        /// edges within 0.1 of each other as one edge. After sorting, each gap between neighboring
        /// edges becomes a column whose width is rounded to two decimals. Example: row A has cells
        /// of 100 and 100 and row B has one cell of 200, so the edges are 100 and 200 and two
        /// columns of 100 are added.
        /// </summary>
        public static void FixTableCellMerging(Table table)
        {
            if (table == null)
            {
                throw new ArgumentNullException("table");
            }

            List<double> columnOffsets = new List<double>();
            foreach (TableRow row in table.Rows)
            {
                double pointOffset = 0;
                foreach (TableCell cell in row.Cells)
                {
                    pointOffset += GetCalculatedTableCellOffset(cell);
                    if (!columnOffsets.Exists(x => Math.Abs(pointOffset - x) < 0.1))
                    {
                        columnOffsets.Add(pointOffset);
                    }
                }
            }

            columnOffsets.Sort();
            double lastOffset = 0;
            foreach (double offset in columnOffsets)
            {
                table.Columns.Add(new TableColumn(Math.Round(offset - lastOffset, 2)));
                lastOffset = offset;
            }

            // For each starting column index, this holds the cell that opened a vertical merge in
            // an earlier row and is still collecting rows below it.
            TableCell[] cellSpanCell = new TableCell[columnOffsets.Count];
            foreach (TableRow row in table.Rows)
            {
                double pointOffset = 0;
                int lastIndex = 0;
                List<TableCell> removedCells = new List<TableCell>();
                foreach (TableCell cell in row.Cells)
                {
                    int oldLastIndex = lastIndex;
                    pointOffset += GetCalculatedTableCellOffset(cell);
                    // The search for the edge matching this cell's right edge starts at the first
                    // column not yet used in this row. In the example above, row B's cell matches
                    // index 1 while lastIndex is 0, so its ColumnSpan becomes 2. A cell whose edge
                    // matches nothing leaves lastIndex unchanged.
                    for (int i = lastIndex; i < columnOffsets.Count; i++)
                    {
                        if (Math.Abs(pointOffset - columnOffsets[i]) < 0.1)
                        {
                            if (i > lastIndex)
                            {
                                cell.ColumnSpan = i - lastIndex + 1;
                            }
                            lastIndex = i + 1;
                            break;
                        }
                    }

                    // Vertical merge state is keyed by the column where the cell starts, and a
                    // start beyond the grid is not tracked.
                    if (oldLastIndex < cellSpanCell.Length)
                    {
                        // Fix vertical merging
                        switch (cell.RowSpan)
                        {
                            // RowSpan is read here as a marker: 1 is an unmerged cell and ends any
                            // open merge in this column, 2 opens a merge, and 3 continues one.
                            case 1:
                                if (cellSpanCell[oldLastIndex] != null)
                                {
                                    cellSpanCell[oldLastIndex] = null;
                                }
                                break;

                            // The opening cell is remembered and reset to a span of 1, and each
                            // continuation below it adds one.
                            case 2:
                                cellSpanCell[oldLastIndex] = cell;
                                cell.RowSpan = 1;
                                break;

                            // A continuation cell is folded into the opening cell and scheduled
                            // for removal from its row, and with no open merge in that column the
                            // input is rejected. Example: markers 2, 3, 3 down one column leave
                            // the first cell with RowSpan 3 and remove the other two.
                            case 3:
                                if (cellSpanCell[oldLastIndex] != null)
                                {
                                    cellSpanCell[oldLastIndex].RowSpan++;
                                    cell.RowSpan = 1;
                                    removedCells.Add(cell);
                                }
                                else
                                {
                                    throw new InvalidOperationException("No starting cell for this merge range.");
                                }
                                break;

                            default:
                                break;
                        }
                    }

                    // Reset auto width to zero.
                    TableCellFormat cellFormat = cell.CellFormat;
                    // Auto widths are zeroed only after this cell's edge has been added above, so
                    // the grid reflects the widths the cells had.
                    if (cellFormat.PreferredWidth.Unit == TableWidthUnit.Auto)
                    {
                        cellFormat.PreferredWidth = new TableWidth(0, TableWidthUnit.Auto);
                    }
                }

                // Removal happens after the loop over row.Cells, so that collection is not changed
                // while it is being enumerated.
                foreach (TableCell cell in removedCells)
                {
                    row.Cells.Remove(cell);
                }
            }
        }

        /// <summary>
        /// Returns how far a cell moves its row's running edge: the stored value for point and auto
        /// widths alike, or a percentage of the table width. Unlike GetCalculatedTableCellWidth, it
        /// does not resolve auto from other cells, so an auto cell counts whatever value it holds.
        /// </summary>
        public static double GetCalculatedTableCellOffset(TableCell tableCell)
        {
            double result = 0;

            TableCellFormat format = tableCell.CellFormat;
            switch (format.PreferredWidth.Unit)
            {
                case TableWidthUnit.Auto:
                case TableWidthUnit.Point:
                    result = format.PreferredWidth.Value;
                    break;

                case TableWidthUnit.Percentage:
                    double percentage = format.PreferredWidth.Value;
                    result = GetCalculatedTableWidth(tableCell.Parent.Parent) * percentage / 100;
                    break;
            }

            return result;
        }
    }
}
