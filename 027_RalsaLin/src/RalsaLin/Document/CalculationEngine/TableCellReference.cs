using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.CalculationEngine
{
    /// <summary>
    /// Abstract class implemented by classes representing different table cell references.
    /// </summary>
    internal abstract class TableCellReference
    {
        /// <summary>
        /// The maximum number of columns per table.
        /// </summary>
        private const int MaxColumns = 16384;

        /// <summary>
        /// The above range keyword.
        /// </summary>
        internal const string AboveKeyword = "ABOVE";

        /// <summary>
        /// The below range keyword.
        /// </summary>
        internal const string BelowKeyword = "BELOW";

        /// <summary>
        /// The left range keyword.
        /// </summary>
        internal const string LeftKeyword = "LEFT";

        /// <summary>
        /// The right range keyword.
        /// </summary>
        internal const string RightKeyword = "RIGHT";

        /// <summary>
        /// Gets the values from the referenced table cells.
        /// </summary>
        /// <param name="table">The table where the reference should be applied.</param>
        /// <param name="referenceCell">The cell where the formula is placed.</param>
        /// <returns>Enumerator with the values from the referenced cell(s).</returns>
        public abstract IEnumerable<object> GetValues(Table table, TableCell referenceCell);

        /// <summary>
        /// Gets the reference to a single table cell.
        /// </summary>
        /// <param name="rowIndex">Row index of the cell.</param>
        /// <param name="columnIndex">Column index of the cell.</param>
        /// <returns>The single table cell reference.</returns>
        public static TableCellReference CreateSingleCellReference(int rowIndex, int columnIndex)
        {
            return new TableSingleCellReference(rowIndex, columnIndex);
        }

        /// <summary>
        /// Gets the reference to a list of table cells.
        /// </summary>
        /// <param name="rowColumnIndexes">List of row and column indexes of the cells (row index followed by column index).</param>
        /// <returns>The table cell list reference.</returns>
        public static TableCellReference CreateCellListReference(IEnumerable<int> rowColumnIndexes)
        {
            return new TableCellListReference(rowColumnIndexes);
        }

        /// <summary>
        /// Gets the reference to a range of table cells.
        /// </summary>
        /// <param name="firstRowIndex">Index of the first row from the range.</param>
        /// <param name="firstColumnIndex">Index of the first column from the range.</param>
        /// <param name="lastRowIndex">Index of the last row from the range.</param>
        /// <param name="lastColumnIndex">Index of the last column from the range.</param>
        /// <returns>The table cell range reference.</returns>
        public static TableCellReference CreateCellRangeReference(int firstRowIndex, int firstColumnIndex, int lastRowIndex, int lastColumnIndex)
        {
            return new TableCellRangeReference(firstRowIndex, firstColumnIndex, lastRowIndex, lastColumnIndex);
        }

        /// <summary>
        /// Gets the reference to a range of table rows.
        /// </summary>
        /// <param name="firstRowIndex">Index of the first row from the range.</param>
        /// <param name="lastRowIndex">Index of the last row from the range.</param>
        /// <returns>The table row range reference.</returns>
        public static TableCellReference CreateRowRangeReference(int firstRowIndex, int lastRowIndex)
        {
            return new TableRowRangeReference(firstRowIndex, lastRowIndex);
        }

        /// <summary>
        /// Gets the reference to a range of table columns.
        /// </summary>
        /// <param name="firstColumnIndex">Index of the first column from the range.</param>
        /// <param name="lastColumnIndex">Index of the last column from the range.</param>
        /// <returns>The table column range reference.</returns>
        public static TableCellReference CreateColumnRangeReference(int firstColumnIndex, int lastColumnIndex)
        {
            return new TableColumnRangeReference(firstColumnIndex, lastColumnIndex);
        }

        /// <summary>
        /// Gets the reference to above cells.
        /// </summary>
        /// <returns>The table cells above range reference.</returns>
        public static TableCellReference CreateAboveRangeReference()
        {
            return new TableAboveRangeReference();
        }

        /// <summary>
        /// Gets the reference to below cells.
        /// </summary>
        /// <returns>The table cells below range reference.</returns>
        public static TableCellReference CreateBelowRangeReference()
        {
            return new TableBelowRangeReference();
        }

        /// <summary>
        /// Gets the reference to left cells.
        /// </summary>
        /// <returns>The table cells left range reference.</returns>
        public static TableCellReference CreateLeftRangeReference()
        {
            return new TableLeftRangeReference();
        }

        /// <summary>
        /// Gets the reference to right cells.
        /// </summary>
        /// <returns>The table cells right range reference.</returns>
        public static TableCellReference CreateRightRangeReference()
        {
            return new TableRightRangeReference();
        }

        /// <summary>
        /// Tries to get the numeric content from the specified cell.
        /// </summary>
        /// <param name="cell">Cell to get the value from.</param>
        /// <param name="cellValue">Cell numeric value.</param>
        /// <param name="cellIsBlank">Value indicating wheter the cell is blank.</param>
        /// <returns>A value indicating whether the cell value is a valid numeric vaue.</returns>
        private static bool TryGetCellNumericValue(TableCell cell, out double cellValue, out bool cellIsBlank)
        {
            string content = (cell == null) ? string.Empty : cell.Content.ToString().Trim();
            string percentSymbol = NumberFormatInfo.CurrentInfo.PercentSymbol;

            cellValue = 0;
            // A cell is blank when its trimmed content is empty. Callers use this to tell an empty
            // cell apart from a cell that holds text.
            cellIsBlank = string.IsNullOrEmpty(content);

            bool isNumeric = false;
            // Content is split on spaces and line breaks, and every piece that parses as a number
            // is added to the total. For example, "10 20%" gives 10 + 0.2 = 10.2. Pieces that do
            // not parse are ignored, and the cell counts as numeric if at least one piece parsed.
            foreach (string numericCandidate in content.Split(new string[] { " ", "\r\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                string candidate = numericCandidate.Trim();
                bool isPercentValue = false;

                // The percent sign is stripped before parsing and the value is divided by 100, so
                // "50%" counts as 0.5. The current culture's symbol is used so that it matches the
                // culture used for parsing.
                if (candidate.EndsWith(percentSymbol))
                {
                    candidate = candidate.Substring(0, candidate.Length - percentSymbol.Length);
                    isPercentValue = true;
                }

                double cellNumericValue;
                // NumberStyles.Any with the current culture accepts group separators, currency
                // symbols and signs as that culture writes them. As a result, the same content can
                // parse differently under another culture.
                if (Double.TryParse(candidate, NumberStyles.Any, CultureInfo.CurrentCulture, out cellNumericValue))
                {
                    cellValue = cellValue + (isPercentValue ? cellNumericValue / 100 : cellNumericValue);
                    isNumeric = true;
                }
            }

            return isNumeric;
        }

        /// <summary>
        /// Converts the table column name to table column index.
        /// </summary>
        /// <param name="name">Table column name.</param>
        /// <param name="index">Table column index.</param>
        /// <returns>A value indicating success or failure.</returns>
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
                else
                {
                    // This is bijective base-26, where each extra letter shifts the previous value
                    // up one place before adding the new letter. Starting from -1 makes "A" give
                    // 0. For example, "AA" gives (0+1)*26+0 = 26 and "AZ" gives 51.
                    index = (index + 1) * 26 + letterIndex;
                }
            }

            // An empty name leaves the index at -1 and fails here. Names past the column limit
            // fail too. For example, "XFD" gives 16383 and passes, while "XFE" gives 16384 and
            // fails.
            if (index < 0 || index >= MaxColumns)
            {
                index = -1;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Converts the table row name to table row index.
        /// </summary>
        /// <param name="name">Table row name.</param>
        /// <param name="index">Table row index.</param>
        /// <returns>A value indicating success or failure.</returns>
        public static bool TryRowNameToIndex(string name, out int index)
        {
            if (!Int32.TryParse(name, out index))
            {
                return false;
            }

            // Row names are 1-based and indexes are 0-based, so "1" maps to 0. The parsed value is
            // not range-checked, so "0" gives -1 and still returns true.
            index = index - 1;

            return true;
        }

        /// <summary>
        /// Converts a table column index to table column name.
        /// </summary>
        /// <param name="columnIndex">Table column index.</param>
        /// <returns>The table column name.</returns>
        public static string ColumnIndexToName(int columnIndex)
        {
            string name = "";
            while (true)
            {
                // This is the inverse of the column name parse: take the last letter from the
                // remainder, then subtract one from the quotient because the scheme has no zero
                // digit. For example, 26 gives "A" then 0, so the result is "AA".
                name = ((char)(((int)'A') + (columnIndex % 26))).ToString() + name;
                
                columnIndex = (columnIndex / 26) - 1;
                if (columnIndex < 0)
                {
                    break;
                }
            }

            return name;
        }

        /// <summary>
        /// Converts a table row index to table row name.
        /// </summary>
        /// <param name="rowIndex">Table row index.</param>
        /// <returns>The table row name.</returns>
        public static string RowIndexToName(int rowIndex)
        {
            // The invariant culture keeps row names free of culture-specific digits or separators.
            return (rowIndex + 1).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Converts a letter to its index in the latin writing system, where "A" is index 0 ...
        /// </summary>
        /// <param name="letter">The letter to convert.</param>
        /// <param name="index">The letter index.</param>
        /// <returns>A value indicating success or failure.</returns>
        private static bool TryGetLetterIndex(char letter, out int index)
        {
            // Upper-casing lets lower-case names parse. Subtracting the code of 'A' maps A..Z to
            // 0..25, and any other character falls outside that range and is rejected.
            index = Char.ToUpper(letter, CultureInfo.InvariantCulture) - 65;

            if (index < 0 || index > 25)
            {
                index = -1;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Gets the cell from the specified row and column index.
        /// </summary>
        /// <param name="table">Table to get the cell from.</param>
        /// <param name="rowIndex">Row index.</param>
        /// <param name="columnIndex">Column index.</param>
        /// <returns>Specified cell.</returns>
        private static TableCell GetCell(Table table, int rowIndex, int columnIndex)
        {
            TableRow row = table.Rows[rowIndex];

            // Cells are assumed to be ordered by column index, so the scan stops once it passes
            // the wanted column. The method returns null when the row has no cell starting at that
            // column, for example where a merged cell covers it.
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

        /// <summary>
        /// Represents a reference to a single table cell.
        /// </summary>
        private sealed class TableSingleCellReference : TableCellReference
        {
            private readonly int rowIndex = 0;
            private readonly int columnIndex = 0;

            public TableSingleCellReference(int rowIndex, int columnIndex)
            {
                this.rowIndex = rowIndex;
                this.columnIndex = columnIndex;
            }

            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                double cellValue;
                bool cellIsBlank;

                // A cell that holds no number yields nothing rather than zero, so the sequence can
                // be empty.
                if (TableCellReference.TryGetCellNumericValue(TableCellReference.GetCell(table, this.rowIndex, this.columnIndex), out cellValue, out cellIsBlank))
                {
                    yield return cellValue;
                }
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                // The output is the column letters followed by the 1-based row number. For
                // example, row 0, column 1 gives "B1".
                return TableCellReference.ColumnIndexToName(this.columnIndex) + TableCellReference.RowIndexToName(this.rowIndex);
            }
        }

        /// <summary>
        /// Represents a reference to a list of cells.
        /// </summary>
        private sealed class TableCellListReference : TableCellReference
        {
            private readonly List<int> rowColumnIndexes = new List<int>();

            public TableCellListReference(IEnumerable<int> rowColumnIndexes)
            {
                // A copy of the pairs is stored, so later changes to the caller's sequence do not
                // affect this reference.
                this.rowColumnIndexes = new List<int>(rowColumnIndexes);
            }

            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                // The list holds pairs, row index first and then column index, so it must have an
                // even length. Pairs whose cell is not numeric yield nothing.
                for (int i = 0; i < this.rowColumnIndexes.Count; i = i + 2)
                {
                    double cellValue;
                    bool cellIsBlank;

                    if (TableCellReference.TryGetCellNumericValue(TableCellReference.GetCell(table, this.rowColumnIndexes[i], this.rowColumnIndexes[i + 1]), out cellValue, out cellIsBlank))
                    {
                        yield return cellValue;
                    }
                }
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                StringBuilder builder = new StringBuilder();

                for (int i = 0; i < this.rowColumnIndexes.Count; i = i + 2)
                {
                    // ToString writes each pair column-first, as in "B2", joined by commas. This
                    // is the reverse of the storage order.
                    builder.Append(i > 0 ? "," : string.Empty).Append(TableCellReference.ColumnIndexToName(this.rowColumnIndexes[i + 1]) + TableCellReference.RowIndexToName(this.rowColumnIndexes[i]));
                }

                return builder.ToString();
            }
        }

        /// <summary>
        /// Represents a reference to a range of cells.
        /// </summary>
        private sealed class TableCellRangeReference : TableCellReference
        {
            private readonly int firstRowIndex = 0;
            private readonly int firstColumnIndex = 0;
            private readonly int lastRowIndex = 0;
            private readonly int lastColumnIndex = 0;

            public TableCellRangeReference(int firstRowIndex, int firstColumnIndex, int lastRowIndex, int lastColumnIndex)
            {
                this.firstRowIndex = firstRowIndex;
                this.firstColumnIndex = firstColumnIndex;
                this.lastRowIndex = lastRowIndex;
                this.lastColumnIndex = lastColumnIndex;
            }

            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                // Rows are read from first to last inclusive. The indexes go straight into the row
                // list, so they must lie within the table.
                for (int i = this.firstRowIndex; i <= this.lastRowIndex; i++)
                {
                    TableRow row = table.Rows[i];

                    for (int j = 0; j < row.Cells.Count; j++)
                    {
                        TableCell cell = row.Cells[j];
                        // Cells before the first column are skipped. Because cells are ordered by
                        // column, the loop can stop at the first cell past the last column.
                        if (cell.ColumnIndex < this.firstColumnIndex)
                        {
                            continue;
                        }
                        else if (cell.ColumnIndex > this.lastColumnIndex)
                        {
                            break;
                        }

                        double cellValue;
                        bool cellIsBlank;

                        if (TableCellReference.TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                    }
                }
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                return TableCellReference.ColumnIndexToName(this.firstColumnIndex) + TableCellReference.RowIndexToName(this.firstRowIndex) + ":" + TableCellReference.ColumnIndexToName(this.lastColumnIndex) + TableCellReference.RowIndexToName(this.lastRowIndex);
            }
        }

        /// <summary>
        /// Represents a reference to a range of rows.
        /// </summary>
        private sealed class TableRowRangeReference : TableCellReference
        {
            private readonly int firstRowIndex = 0;
            private readonly int lastRowIndex = 0;

            public TableRowRangeReference(int firstRowIndex, int lastRowIndex)
            {
                this.firstRowIndex = firstRowIndex;
                this.lastRowIndex = lastRowIndex;
            }

            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                for (int i = this.firstRowIndex; i <= this.lastRowIndex; i++)
                {
                    TableRow row = table.Rows[i];

                    // Every cell of each row in the range is read, whatever its column.
                    // Non-numeric cells are skipped rather than stopping the walk.
                    foreach (TableCell cell in row.Cells)
                    {
                        double cellValue;
                        bool cellIsBlank;

                        if (TableCellReference.TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                    }
                }
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                return TableCellReference.RowIndexToName(this.firstRowIndex) + ":" + TableCellReference.RowIndexToName(this.lastRowIndex);
            }
        }

        /// <summary>
        /// Represents a reference to a range of columns.
        /// </summary>
        private sealed class TableColumnRangeReference : TableCellReference
        {
            private readonly int firstColumnIndex = 0;
            private readonly int lastColumnIndex = 0;

            public TableColumnRangeReference(int firstColumnIndex, int lastColumnIndex)
            {
                this.firstColumnIndex = firstColumnIndex;
                this.lastColumnIndex = lastColumnIndex;
            }

            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                // The column range is applied to every row of the table. Cells outside it are
                // skipped, or end that row's scan once past the last column.
                foreach (TableRow row in table.Rows)
                {
                    for (int j = 0; j < row.Cells.Count; j++)
                    {
                        TableCell cell = row.Cells[j];
                        if (cell.ColumnIndex < this.firstColumnIndex)
                        {
                            continue;
                        }
                        else if (cell.ColumnIndex > this.lastColumnIndex)
                        {
                            break;
                        }

                        double cellValue;
                        bool cellIsBlank;

                        if (TableCellReference.TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                    }
                }
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                return TableCellReference.ColumnIndexToName(this.firstColumnIndex) + ":" + TableCellReference.ColumnIndexToName(this.lastColumnIndex);
            }
        }

        /// <summary>
        /// Represents a reference to cells above.
        /// </summary>
        private sealed class TableAboveRangeReference : TableCellReference
        {
            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                bool firstCellIsBlank = true;

                // Walk upward from the row just above the formula. A numeric cell is yielded, and
                // a blank cell is yielded as 0 only when it is the first cell met. Any later blank
                // or non-numeric cell ends the run. For example, with cells 5, blank, 3 above the
                // formula, only 5 is yielded.
                for (int i = referenceCell.RowIndex - 1; i >= 0; i--)
                {
                    TableRow row = table.Rows[i];

                    for (int j = 0; j < row.Cells.Count; j++)
                    {
                        TableCell cell = row.Cells[j];
                        // Only the cell that starts in the formula's own column is used from each
                        // row. A row with no such cell contributes nothing and does not end the
                        // run.
                        if (cell.ColumnIndex < referenceCell.ColumnIndex)
                        {
                            continue;
                        }
                        else if (cell.ColumnIndex > referenceCell.ColumnIndex)
                        {
                            break;
                        }

                        double cellValue;
                        bool cellIsBlank;

                        if (TableCellReference.TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                        else if (firstCellIsBlank && cellIsBlank)
                        {
                            yield return 0d;
                        }
                        else
                        {
                            yield break;
                        }

                        // This is reached only after a value was yielded, so from here on a blank
                        // cell ends the run instead of counting as zero.
                        firstCellIsBlank = false;
                    }
                }

                yield break;
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                return TableCellReference.AboveKeyword;
            }
        }

        /// <summary>
        /// Represents a reference to cells below.
        /// </summary>
        private sealed class TableBelowRangeReference : TableCellReference
        {
            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                bool firstCellIsBlank = true;

                // This mirrors the upward walk, moving down from the row just below the formula to
                // the last row. A blank first cell counts as 0, and any later blank or non-numeric
                // cell stops the run.
                for (int i = referenceCell.RowIndex + 1; i < table.RowCount; i++)
                {
                    TableRow row = table.Rows[i];

                    for (int j = 0; j < row.Cells.Count; j++)
                    {
                        TableCell cell = row.Cells[j];
                        if (cell.ColumnIndex < referenceCell.ColumnIndex)
                        {
                            continue;
                        }
                        else if (cell.ColumnIndex > referenceCell.ColumnIndex)
                        {
                            break;
                        }

                        double cellValue;
                        bool cellIsBlank;

                        if (TableCellReference.TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                        {
                            yield return cellValue;
                        }
                        else if (firstCellIsBlank && cellIsBlank)
                        {
                            yield return 0d;
                        }
                        else
                        {
                            yield break;
                        }

                        firstCellIsBlank = false;
                    }
                }

                yield break;
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                return TableCellReference.BelowKeyword;
            }
        }

        /// <summary>
        /// Represents a reference to cells on left.
        /// </summary>
        private sealed class TableLeftRangeReference : TableCellReference
        {
            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                bool firstCellIsBlank = true;
                TableRow referenceRow = table.Rows[referenceCell.RowIndex];

                // Walk the formula's row from its last cell backward so the nearest left cell
                // comes first. Cells at or right of the formula's column are skipped. The same
                // first-blank rule as the vertical walks decides where the run ends.
                for (int j = referenceRow.Cells.Count - 1; j >= 0; j--)
                {
                    TableCell cell = referenceRow.Cells[j];
                    if (cell.ColumnIndex >= referenceCell.ColumnIndex)
                    {
                        continue;
                    }

                    double cellValue;
                    bool cellIsBlank;

                    if (TableCellReference.TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                    {
                        yield return cellValue;
                    }
                    else if (firstCellIsBlank && cellIsBlank)
                    {
                        yield return 0d;
                    }
                    else
                    {
                        yield break;
                    }

                    firstCellIsBlank = false;
                }

                yield break;
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                return TableCellReference.LeftKeyword;
            }
        }

        /// <summary>
        /// Represents a reference to cells on right.
        /// </summary>
        private sealed class TableRightRangeReference : TableCellReference
        {
            /// <summary>
            /// Gets the values from the referenced table cells.
            /// </summary>
            /// <param name="table">The table where the reference should be applied.</param>
            /// <param name="referenceCell">The cell where the formula is placed.</param>
            /// <returns>Enumerator with the values from the referenced cell(s).</returns>
            public override IEnumerable<object> GetValues(Table table, TableCell referenceCell)
            {
                bool firstCellIsBlank = true;
                TableRow referenceRow = table.Rows[referenceCell.RowIndex];

                // Walk the formula's row forward, skipping cells at or left of the formula's
                // column. The nearest right cell is met first and the run ends at the first
                // non-numeric cell after it.
                for (int j = 0; j < referenceRow.Cells.Count; j++)
                {
                    TableCell cell = referenceRow.Cells[j];
                    if (cell.ColumnIndex <= referenceCell.ColumnIndex)
                    {
                        continue;
                    }

                    double cellValue;
                    bool cellIsBlank;

                    if (TableCellReference.TryGetCellNumericValue(cell, out cellValue, out cellIsBlank))
                    {
                        yield return cellValue;
                    }
                    else if (firstCellIsBlank && cellIsBlank)
                    {
                        yield return 0d;
                    }
                    else
                    {
                        yield break;
                    }

                    firstCellIsBlank = false;
                }

                yield break;
            }

            /// <summary>Returns a string that represents the current cell reference.</summary>
            /// <returns>A string that represents the current cell reference.</returns>
            public override string ToString()
            {
                return TableCellReference.RightKeyword;
            }
        }
    }
}
