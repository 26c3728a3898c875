/*
 * Turns cell references used in table formulas into sequences of numbers and renders them back as
 * text. Static factories create private nested subclasses, and each subclass's GetValues walks the
 * rows and cells of a Table, picks cells by their ColumnIndex, and passes each one through
 * TryGetCellNumericValue to produce doubles. ToString gives either A1-style notation, built from
 * ColumnIndexToName and RowIndexToName, or one of the direction keywords. TryColumnNameToIndex and
 * TryRowNameToIndex turn names back into zero-based indexes. The column filters break out of a row
 * once they pass the wanted column, so they rely on each row's Cells being in ascending
 * ColumnIndex order.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Globalization;

using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.CalculationEngine
{
    /// <summary>
    /// Base type for every reference kind; callers get instances only through the static Create
    /// methods, which hide the concrete nested classes.
    /// </summary>
    abstract class TableCellReference
    {
        /// <summary>
        /// Exclusive upper bound on parsed column indexes, so 16383 is the largest accepted;
        /// ColumnIndexToName(16383) gives "XFD" (16383 % 26 = 3 gives D, 629 % 26 = 5 gives F, 23
        /// gives X).
        /// </summary>
        const int MaxColumns = 16384;

        /// <summary>
        /// Text the four direction references return from ToString.
        /// </summary>
        internal const string AboveKeyword = "ABOVE";
        internal const string BelowKeyword = "BELOW";
        internal const string LeftKeyword = "LEFT";
        internal const string RightKeyword = "RIGHT";

        /// <summary>
        /// Lazy iterator of boxed doubles, one for each matched cell that holds a number;
        /// referenceCell is the formula's own cell and only the ABOVE, BELOW, LEFT and RIGHT kinds
        /// read it.
        /// </summary>
        public abstract IEnumerable<object> GetValues(Table table, TableCell referenceCell);

        public static TableCellReference CreateSingleCellReference(int rowIndex, int columnIndex)
        {
            return new TableSingleCellReference(rowIndex, columnIndex);
        }

        /// <summary>
        /// The sequence is read as flat pairs, row index first and then column index, for example
        /// 0,0,2,1 for A1 and B3.
        /// </summary>
        public static TableCellReference CreateCellListReference(IEnumerable<int> rowColumnIndexes)
        {
            return new TableCellListReference(rowColumnIndexes);
        }

        public static TableCellReference CreateCellRangeReference(int firstRowIndex, int firstColumnIndex, int lastRowIndex, int lastColumnIndex)
        {
            return new TableCellRangeReference(firstRowIndex, firstColumnIndex, lastRowIndex, lastColumnIndex);
        }

        public static TableCellReference CreateRowRangeReference(int firstRowIndex, int lastRowIndex)
        {
            return new TableRowRangeReference(firstRowIndex, lastRowIndex);
        }

        public static TableCellReference CreateColumnRangeReference(int firstColumnIndex, int lastColumnIndex)
        {
            return new TableColumnRangeReference(firstColumnIndex, lastColumnIndex);
        }

        public static TableCellReference CreateAboveRangeReference()
        {
            return new TableAboveRangeReference();
        }

        public static TableCellReference CreateBelowRangeReference()
        {
            return new TableBelowRangeReference();
        }

        public static TableCellReference CreateLeftRangeReference()
        {
            return new TableLeftRangeReference();
        }

        public static TableCellReference CreateRightRangeReference()
        {
            return new TableRightRangeReference();
        }

        /// <summary>
        /// A single cell found by zero-based row and column; a missing cell or non-numeric text
        /// yields an empty sequence.
        /// </summary>
        sealed class TableSingleCellReference : TableCellReference
        {
            readonly int rowIndex;
            readonly int columnIndex;

            public TableSingleCellReference(int rowIndex, int columnIndex)
            {
                this.rowIndex = rowIndex;
                this.columnIndex = columnIndex;
            }
           
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                // GetCell returns null when the row has no cell at that column;
                // TryGetCellNumericValue treats null as blank and returns false, so nothing is
                // yielded.
                TableCell cell = GetCell(table, this.rowIndex, this.columnIndex);
                double cellValue;
                bool cellIsBlank;
                if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                {
                    yield return cellValue;
                }
            }

            public override string ToString()
            {
                // Row 0, column 1 gives "B1".
                return ColumnIndexToName(this.columnIndex) + RowIndexToName(this.rowIndex);
            }
        }

        sealed class TableCellListReference : TableCellReference
        {
            readonly List<int> rowColumnIndexes = new List<int>();

            public TableCellListReference(IEnumerable<int> rowColumnIndexes)
            {
                // Copying the input means later changes to the caller's sequence don't alter this
                // reference.
                this.rowColumnIndexes = new List<int>(rowColumnIndexes);
            }

            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                // Steps by two because each cell takes two entries, the row at i and the column at
                // i + 1.
                for (int i = 0; i < this.rowColumnIndexes.Count; i += 2)
                {
                    TableCell cell = GetCell(table, this.rowColumnIndexes[i], this.rowColumnIndexes[i + 1]);
                    double cellValue;
                    bool cellIsBlank;
                    if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                    {
                        yield return cellValue;
                    }
                }
            }

            public override string ToString()
            {
                StringBuilder sb = new StringBuilder();
                for (int i = 0; i < this.rowColumnIndexes.Count; i += 2)
                {
                    // Commas go only between entries, so pairs 0,0,2,1 give "A1,B3".
                    sb.Append((i > 0) ? "," : string.Empty).Append(ColumnIndexToName(this.rowColumnIndexes[i + 1]) + RowIndexToName(this.rowColumnIndexes[i]));
                }
                return sb.ToString();
            }
        }
        
        /// <summary>
        /// Inclusive rectangle from the first row and column to the last row and column.
        /// </summary>
        sealed class TableCellRangeReference : TableCellReference
        {
            readonly int firstRowIndex;
            readonly int firstColumnIndex;
            readonly int lastRowIndex;
            readonly int lastColumnIndex;

            public TableCellRangeReference(int firstRowIndex, int firstColumnIndex, int lastRowIndex, int lastColumnIndex)
            {
                this.firstRowIndex = firstRowIndex;
                this.firstColumnIndex = firstColumnIndex;
                this.lastRowIndex = lastRowIndex;
                this.lastColumnIndex = lastColumnIndex;
            }
            
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                for (int rowIndex = this.firstRowIndex; rowIndex <= this.lastRowIndex; rowIndex++)
                {
                    TableRow row = table.Rows[rowIndex];
                    for (int cellIndex = 0; cellIndex < row.Cells.Count; cellIndex++)
                    {
                        TableCell cell = row.Cells[cellIndex];
                        // Cells left of the range are skipped; the first cell past lastColumnIndex
                        // ends the scan of this row, since later cells sit further right.
                        if (cell.ColumnIndex < this.firstColumnIndex)
                        {
                            continue;
                        }
                        if (cell.ColumnIndex > this.lastColumnIndex)
                        {
                            break;
                        }
                        double cellValue;
                        bool cellIsBlank;
                        if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                    }
                }
            }

            public override string ToString()
            {
                // Rows 0 to 2 with columns 0 to 2 give "A1:C3".
                return ColumnIndexToName(this.firstColumnIndex) + RowIndexToName(this.firstRowIndex) + ":" + ColumnIndexToName(this.lastColumnIndex) + RowIndexToName(this.lastRowIndex);
            }
        }

        /// <summary>
        /// Every cell of each row from firstRowIndex through lastRowIndex, inclusive, whatever its
        /// column.
        /// </summary>
        sealed class TableRowRangeReference : TableCellReference
        {
            readonly int firstRowIndex;
            readonly int lastRowIndex;

            public TableRowRangeReference(int firstRowIndex, int lastRowIndex)
            {
                this.firstRowIndex = firstRowIndex;
                this.lastRowIndex = lastRowIndex;
            }
           
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                for (int rowIndex = this.firstRowIndex; rowIndex <= this.lastRowIndex; rowIndex++)
                {
                    TableRow row = table.Rows[rowIndex];
                    foreach (TableCell cell in row.Cells)
                    {
                        double cellValue;
                        bool cellIsBlank;
                        if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                    }
                }
            }

            public override string ToString()
            {
                // Rows 0 to 2 give "1:3".
                return RowIndexToName(this.firstRowIndex) + ":" + RowIndexToName(this.lastRowIndex);
            }
        }

        /// <summary>
        /// The same column window as the rectangle reference, applied to every row of the table.
        /// </summary>
        sealed class TableColumnRangeReference : TableCellReference
        {
            readonly int firstColumnIndex;
            readonly int lastColumnIndex;

            public TableColumnRangeReference(int firstColumnIndex, int lastColumnIndex)
            {
                this.firstColumnIndex = firstColumnIndex;
                this.lastColumnIndex = lastColumnIndex;
            }
          
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                foreach (TableRow row in table.Rows)
                {
                    for (int cellIndex = 0; cellIndex < row.Cells.Count; cellIndex++)
                    {
                        TableCell cell = row.Cells[cellIndex];
                        if (cell.ColumnIndex < this.firstColumnIndex)
                        {
                            continue;
                        }
                        if (cell.ColumnIndex > this.lastColumnIndex)
                        {
                            break;
                        }
                        double cellValue;
                        bool cellIsBlank;
                        if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                    }
                }
            }

            public override string ToString()
            {
                // Columns 1 to 2 give "B:C".
                return ColumnIndexToName(this.firstColumnIndex) + ":" + ColumnIndexToName(this.lastColumnIndex);
            }
        }

        /// <summary>
        /// Values in the formula cell's column, read upward starting at the nearest row.
        /// </summary>
        sealed class TableAboveRangeReference : TableCellReference
        {
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                // Only the first matched cell may be blank and count as zero. After it, any cell
                // that is blank or non-numeric ends the sequence. For a column reading blank, 5,
                // 3, "x", 7 going up, the result is 0, 5, 3.
                bool blanksAreZero = true;
                for (int rowIndex = referenceCell.RowIndex - 1; rowIndex >= 0; rowIndex--)
                {
                    TableRow row = table.Rows[rowIndex];
                    for (int cellIndex = 0; cellIndex < row.Cells.Count; cellIndex++)
                    {
                        TableCell cell = row.Cells[cellIndex];
                        // Within a row only the cell whose ColumnIndex equals the formula cell's
                        // column is used; a row with no such cell adds nothing and leaves
                        // blanksAreZero unchanged.
                        if (cell.ColumnIndex < referenceCell.ColumnIndex)
                        {
                            continue;
                        }

                        if (cell.ColumnIndex > referenceCell.ColumnIndex)
                        {
                            break;
                        }

                        double cellValue;
                        bool cellIsBlank;
                        if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                        else if (blanksAreZero && cellIsBlank)
                        {
                            yield return 0.0;
                        }
                        else
                        {
                            yield break;
                        }

                        // Reached only after a value was yielded, so from here on a blank cell
                        // stops the scan instead of giving zero.
                        blanksAreZero = false;
                    }
                }
                yield break;
            }

            public override string ToString()
            {
                return AboveKeyword;
            }
        }

        /// <summary>
        /// Mirror of the ABOVE reference, walking down from the row after the formula cell to the
        /// last row.
        /// </summary>
        sealed class TableBelowRangeReference : TableCellReference
        {
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                bool blanksAreZero = true;
                // Starts one row below the formula cell; when that cell is in the last row,
                // nothing is yielded.
                for (int rowIndex = referenceCell.RowIndex+1; rowIndex < table.RowCount; rowIndex++)
                {
                    TableRow row = table.Rows[rowIndex];
                    for (int cellIndex = 0; cellIndex < row.Cells.Count; cellIndex++)
                    {
                        TableCell cell = row.Cells[cellIndex];
                        if (cell.ColumnIndex < referenceCell.ColumnIndex)
                        {
                            continue;
                        }

                        if (cell.ColumnIndex > referenceCell.ColumnIndex)
                        {
                            break;
                        }

                        double cellValue;
                        bool cellIsBlank;
                        if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                        else if (blanksAreZero && cellIsBlank)
                        {
                            yield return 0.0;
                        }
                        else
                        {
                            yield break;
                        }

                        blanksAreZero = false;
                    }
                }
                yield break;
            }

            public override string ToString()
            {
                return BelowKeyword;
            }
        }

        /// <summary>
        /// Cells to the left of the formula cell in its own row, nearest first, with the same rule
        /// that blanks count as zero only for the nearest cell.
        /// </summary>
        sealed class TableLeftRangeReference : TableCellReference
        {
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                bool blanksAreZero = true;
                TableRow row = table.Rows[referenceCell.RowIndex];
                // Iterating from the end of the row means the first cell that passes the filter is
                // the one directly left of the formula cell.
                for (int cellIndex = row.Cells.Count - 1; cellIndex >= 0; cellIndex--)
                {
                    TableCell cell = row.Cells[cellIndex];
                    // Skips the formula cell and everything to its right.
                    if (cell.ColumnIndex >= referenceCell.ColumnIndex)
                    {
                        continue;
                    }

                    double cellValue;
                    bool cellIsBlank;
                    if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                    {
                        yield return cellValue;
                    }
                    else if (blanksAreZero && cellIsBlank)
                    {
                        yield return 0.0;
                    }
                    else
                    {
                        yield break;
                    }

                    blanksAreZero = false;
                }
            }

            public override string ToString()
            {
                return LeftKeyword;
            }
        }

        /// <summary>
        /// Cells to the right of the formula cell in its own row, nearest first, with the same
        /// blank and stop rules as LEFT.
        /// </summary>
        sealed class TableRightRangeReference : TableCellReference
        {
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                bool blanksAreZero = true;
                TableRow row = table.Rows[referenceCell.RowIndex];
                for (int cellIndex = 0; cellIndex < row.Cells.Count;  cellIndex++)
                {
                    TableCell cell = row.Cells[cellIndex];
                    // Skips the formula cell and everything to its left, so the first cell kept is
                    // the nearest one on the right.
                    if (cell.ColumnIndex <= referenceCell.ColumnIndex)
                    {
                        continue;
                    }

                    double cellValue;
                    bool cellIsBlank;
                    if (TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                    {
                        yield return cellValue;
                    }
                    else if (blanksAreZero && cellIsBlank)
                    {
                        yield return 0.0;
                    }
                    else
                    {
                        yield break;
                    }

                    blanksAreZero = false;
                }
            }

            public override string ToString()
            {
                return RightKeyword;
            }
        }

        /// <summary>
        /// Splits the trimmed cell text on spaces and CRLF, parses each token with the current
        /// culture, and sums every number it finds; a token ending in the culture's percent symbol
        /// is divided by 100, so "10 20%" gives 10.2. Returns true when at least one token parsed.
        /// cellIsBlank is true only for a null cell or whitespace-only text, so "abc" returns false
        /// with cellIsBlank false, which the direction references treat as a stop.
        /// </summary>
        static bool TryGetCellNumericValue(TableCell cell, out double cellValue, out bool cellIsBlank)
        {          
            // A null cell, as GetCell returns for a missing column, becomes empty text and so
            // counts as blank.
            string cellContent = (cell == null) ? string.Empty : cell.Content.ToString().Trim();
            string percentString = NumberFormatInfo.CurrentInfo.PercentSymbol;

            // Stays 0 when no token parses, so callers must check the return value rather than the
            // out value.
            cellValue = 0;
            cellIsBlank = string.IsNullOrEmpty(cellContent);
            bool cellHasString = false;
            
            foreach (string cellContentToken in cellContent.Split(new string[] { " ", "\r\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                string cellContentTokenToUse = cellContentToken.Trim();
                bool isPercent = false;
                if (cellContentTokenToUse.EndsWith(percentString))
                {
                    cellContentTokenToUse = cellContentTokenToUse.Substring(0, cellContentTokenToUse.Length - percentString.Length);
                    isPercent = true;
                }

                double thisCellValue;
                // NumberStyles.Any accepts the culture's signs, group separators, currency symbol
                // and parentheses; tokens that fail to parse are ignored, not counted as zero.
                if (double.TryParse(cellContentTokenToUse, NumberStyles.Any, CultureInfo.CurrentCulture, out thisCellValue))
                {
                    cellValue += (isPercent) ? thisCellValue / 100.0 : thisCellValue;
                    cellHasString = true;
                }
            }
            
            return cellHasString;
        }

        /// <summary>
        /// Reads letters as bijective base-26 and is case-insensitive: starting from -1, each
        /// letter sets index to (index + 1) * 26 + letter. "AB" gives A to 0, then B to 1 * 26 + 1
        /// = 27. An empty name leaves -1 and fails, as does any non-letter character or any result
        /// of MaxColumns or more.
        /// </summary>
        public static bool TryColumnNameToIndex(string name, out int index)
        {
            index = -1;
            foreach (char letter in name)
            {
                int letterIndex;
                if (!TryGetLetterIndex(letter, out letterIndex))
                {
                    index = -1;
                    return false;
                }

                index = (index + 1) * 26 + letterIndex;
            }

            if ((index < 0) || (index >= MaxColumns))
            {
                index = -1;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Converts a one-based row number to a zero-based index, so "3" gives 2; parsing uses
        /// Int32.TryParse with the current culture.
        /// </summary>
        public static bool TryRowNameToIndex(string name, out int index)
        {
            if (!Int32.TryParse(name, out index))
            {
                return false;
            }
            index -= 1;
            return true;
        }

        /// <summary>
        /// Inverse of TryColumnNameToIndex. The do-while runs at least once so that index 0 gives
        /// "A", and subtracting 1 after each division makes the scheme bijective. 27 gives "B",
        /// then 0 gives "A", for "AB".
        /// </summary>
        public static string ColumnIndexToName(int columnIndex)
        {
            string columnName = string.Empty;

            do
            {
                columnName = (char)(((int)'A') + (columnIndex % 26)) + columnName;
                columnIndex = (columnIndex / 26) - 1;
            }
            while (columnIndex >= 0);

            return (columnName);
        }

        public static string RowIndexToName(int rowIndex)
        {
            // Invariant culture keeps row numbers in plain ASCII digits whatever the current
            // culture is.
            return (rowIndex + 1).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Maps A to Z, in either case, to 0 to 25; any other character gives -1 and false.
        /// </summary>
        static bool TryGetLetterIndex(char letter, out int index)
        {
            index = char.ToUpper(letter, CultureInfo.InvariantCulture) - 'A';
            if ((index < 0) || (index > 25))
            {
                index = -1;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Finds a cell by its ColumnIndex rather than its position in the row. The search stops
        /// early once it passes the wanted column and returns null when no cell has that column.
        /// </summary>
        static TableCell GetCell(Table table, int rowIndex, int columnIndex)
        {
            TableRow row = table.Rows[rowIndex];
            for (int i = 0; i < row.Cells.Count; i++)
            {
                TableCell cell = row.Cells[i];
                if (cell.ColumnIndex == columnIndex)
                {
                    return cell;
                }
                else if (cell.ColumnIndex > columnIndex)
                {
                    break;
                }
            }

            return null;
        }
    }
}
