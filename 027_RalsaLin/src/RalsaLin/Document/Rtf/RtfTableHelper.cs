/*
 * Computes table and cell widths and rebuilds a table's column grid after RTF loading. A table's
 * Point width is used directly. Percentage and Auto widths resolve against the parent's usable
 * width: page width minus left and right margins for a section or header/footer, or the computed
 * width of an enclosing cell. With no parent the fallback base is 100. Cell and table width
 * calculations call each other recursively. FixTableCellMerging collects cumulative cell edge
 * offsets from all rows, turns the sorted distinct edges into columns, then sets column spans and
 * folds vertical-merge markers into the starting cell's RowSpan.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Rtf;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Rtf
{
    internal static class RtfTableHelper
    {
        public static double GetCalculatedTableWidth(Table table)
        {
            // Base used only for a parentless table: a 50 percent width gives 50, and Auto gives
            // 100.
            int DEFAULT_WIDTH = 100;
            double calcultedWidth = 0;
            TableFormat format = table.TableFormat;
            // Units other than the three below, and parents other than section, header/footer or
            // cell, leave the result at 0.
            switch (format.PreferredWidth.Unit)
            {
                case TableWidthUnit.Point:
                    calcultedWidth = format.PreferredWidth.Value;
                    break;
                case TableWidthUnit.Percentage:
                    double percentage = format.PreferredWidth.Value;
                    if (table.Parent != null)
                    {
                        switch (table.Parent.ElementType)
                        {
                            case ElementType.Section:
                                // Example: page width 612 with margins of 72 on each side gives
                                // 468, so 50 percent yields 234.
                                calcultedWidth = GetSectionWidth((Section)table.Parent) * percentage / 100;
                                break;
                            case ElementType.HeaderFooter:
                                // A header/footer has no page setup of its own, so its section's
                                // page setup is used.
                                calcultedWidth = GetSectionWidth(((HeaderFooter)table.Parent).Parent) * percentage / 100;
                                break;
                            case ElementType.TableCell:
                                calcultedWidth = GetCalculatedTableCellWidth((TableCell)table.Parent) * percentage / 100;
                                break;
                        }
                    }
                    else
                    {
                        calcultedWidth = DEFAULT_WIDTH * percentage / 100;
                    }
                    break;
                case TableWidthUnit.Auto:
                    if (table.Parent != null)
                    {
                        switch (table.Parent.ElementType)
                        {
                            case ElementType.Section:
                                calcultedWidth = GetSectionWidth((Section)table.Parent);
                                break;
                            case ElementType.HeaderFooter:
                                calcultedWidth = GetSectionWidth(((HeaderFooter)table.Parent).Parent);
                                break;
                            case ElementType.TableCell:
                                calcultedWidth = GetCalculatedTableCellWidth((TableCell)table.Parent);
                                break;

                        }
                    }
                    else
                    {
                        calcultedWidth = DEFAULT_WIDTH;
                    }
                    break;
            }
            return calcultedWidth;
        }

        private static double GetSectionWidth(Section section)
        {
            PageSetup setup = section.PageSetup;
            return setup.PageWidth - setup.PageMargins.Left - setup.PageMargins.Right;
        }

        public static double GetCalculatedTableCellWidth(TableCell tableCell)
        {
            double calculatedWidth = 0;
            TableCellFormat format = tableCell.CellFormat;
            // Cell, then row, then table.
            var table = tableCell.Parent.Parent;
            switch (format.PreferredWidth.Unit)
            {
                case TableWidthUnit.Point:
                    calculatedWidth = format.PreferredWidth.Value;
                    break;
                case TableWidthUnit.Percentage:
                    double percentage = format.PreferredWidth.Value;
                    // Percentages are relative to the computed table width, which may itself
                    // recurse into an enclosing cell.
                    calculatedWidth = GetCalculatedTableWidth(table) * percentage / 100;
                    break;
                case TableWidthUnit.Auto:
                    // When the grid covers the span, the spanned column widths are summed.
                    // Example: ColumnIndex 1, span 2, columns 100, 50, 70 give 120.
                    if (table.Columns.Count >= tableCell.ColumnIndex + tableCell.ColumnSpan)
                    {
                        for (int i = 0; i < tableCell.ColumnSpan; ++i)
                        {
                            calculatedWidth += table.Columns[tableCell.ColumnIndex + i].PreferredWidth;
                        }
                    }
                    else
                    {
                        // Find cell at previous rows 
                        // If cell width is undefined, try to define
                        int cellIndex = tableCell.Parent.Cells.IndexOf(tableCell);
                        int rowIndex = tableCell.Parent.Index;
                        // Position here is the cell's index within its row, not its column index.
                        // The search takes the last earlier row whose cell at that position has no
                        // format or a non-Auto width.
                        var cell = table.Rows.LastOrDefault(row => row.Index <= rowIndex - 1 && row.Cells.Count > cellIndex &&
                            (row.Cells[cellIndex].CellFormat == null || row.Cells[cellIndex].CellFormat.PreferredWidth.Unit != TableWidthUnit.Auto))
                            ?.Cells[cellIndex];
                        if (cell != null)
                        {
                            calculatedWidth = GetCalculatedTableCellWidth(cell);
                        }
                        else
                        {
                            // Falls back to the first row anywhere with a non-Auto width at that
                            // position.
                            var foundCell = table.Rows.FirstOrDefault(row => row.Cells.Count > cellIndex &&
                                    row.Cells[cellIndex].CellFormat != null && 
                                    row.Cells[cellIndex].CellFormat.PreferredWidth.Unit != TableWidthUnit.Auto)
                                        ?.Cells[cellIndex];
                            // Comparing with tableCell keeps a cell from reading its own width.
                            if (foundCell != null && foundCell != tableCell)
                            {
                                calculatedWidth = GetCalculatedTableCellWidth(foundCell);
                            }
                            else
                            {
                                // Last resort is an even share of the table width. Example: span 1
                                // of 4 columns in a 400-wide table gives 100.
                                double columnSpan = ((Double)tableCell.ColumnSpan / table.ColumnCount);
                                calculatedWidth = GetCalculatedTableWidth(table) * columnSpan;
                            }
                        }
                    }
                    break;
            }
            return calculatedWidth;
        }

        public static void FixTableCellMerging(Table table)
        {
            if (table == null)
                throw new ArgumentNullException("table");

            // Holds cumulative right-edge offsets of cells, not widths.
            List<double> widthTable = new List<double>();

            // Find all cell offsets
            foreach (TableRow row in table.Rows)
            {
                double pointOffset = 0;
                foreach (TableCell cell in row.Cells)
                {
                    // Edges within 0.1 of an existing one are merged. Example: row A cells 100 and
                    // 100 give edges 100 and 200, and row B with one 200 cell adds nothing new.
                    pointOffset += GetCalculatedTableCellOffset(cell);
                    if (!widthTable.Exists(x => Math.Abs(pointOffset - x) < 0.1))
                        widthTable.Add(pointOffset);
                }
            }
            widthTable.Sort();

            // Define columns
            double previousValue = 0;
            foreach (double value in widthTable)
            {
                // Each column is the gap between consecutive edges, rounded to two decimals. The
                // example yields two columns of 100.
                table.Columns.Add(new TableColumn(
                    Math.Round(value - previousValue, 2)));
                previousValue = value;
            }

            // Calculate cell span
            TableCell[] verticalMergingRanges = new TableCell[widthTable.Count];
            foreach (TableRow row in table.Rows)
            {
                double pointOffset = 0;
                int index = 0;
                List<TableCell> toRemove = new List<TableCell>();
                foreach (TableCell cell in row.Cells)
                {
                    int currentIndex = index;
                    pointOffset += GetCalculatedTableCellOffset(cell);
                    // Searches from the cell's first column for its right edge. Reaching edge i
                    // sets span i minus index plus 1, so in the example row B's cell spans 2.
                    for (int i = index; i < widthTable.Count; ++i)
                    {
                        if (Math.Abs(pointOffset - widthTable[i]) < 0.1)
                        {
                            if (i > index)
                            {
                                cell.ColumnSpan = i - index + 1;
                            }
                            index = i + 1;
                            break;
                        }
                    }
                    if (currentIndex < verticalMergingRanges.Length)
                    {
                        // On input RowSpan is a marker: 1 means no merge, 2 starts a merge, 3
                        // continues one. Example: markers 2, 3, 3 down a column leave the first
                        // cell with RowSpan 3 and remove the other two.
                        switch (cell.RowSpan)
                        {
                            case 1:
                                // vertical merging is ended
                                verticalMergingRanges[currentIndex] = null;
                                break;
                            case 2:
                                // vertical merging is started
                                verticalMergingRanges[currentIndex] = cell;
                                cell.RowSpan = 1;
                                break;
                            case 3:
                                // vertical merging is continued
                                if (verticalMergingRanges[currentIndex] == null)
                                    throw new InvalidOperationException("No starting cell for this merge range.");
                                verticalMergingRanges[currentIndex].RowSpan++;
                                cell.RowSpan = 1;

                                // Remove merged cells
                                toRemove.Add(cell);
                                break;
                        }
                    }

                    // Defining preferred width type
                    var cellFormat = cell.CellFormat;
                    // Undefined widths become Auto with value 0.
                    if (cellFormat.PreferredWidth.Unit == TableWidthUnit.Undefined)
                    {
                        cellFormat.PreferredWidth = new TableWidth(0, TableWidthUnit.Auto);
                    }
                }
                // Removed after the loop so the cell collection is not changed while it is being
                // enumerated.
                foreach (var cell in toRemove)
                    row.Cells.Remove(cell);
            }
        }

        /// <summary>
        /// Cells with Auto or other units contribute 0, so they do not move the running edge
        /// offset.
        /// </summary>
        public static double GetCalculatedTableCellOffset(TableCell tableCell)
        {
            double offset = 0;
            TableCellFormat format = tableCell.CellFormat;
            switch (format.PreferredWidth.Unit)
            {
                case TableWidthUnit.Point:
                    offset = format.PreferredWidth.Value;
                    break;
                case TableWidthUnit.Percentage:
                    double percentage = format.PreferredWidth.Value;
                    offset = GetCalculatedTableWidth(tableCell.Parent.Parent) * percentage / 100;
                    break;
            }
            return offset;
        }
    }
}
