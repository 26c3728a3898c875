// Cells are views (Cell) over their data (CellData); merges are kept in the data (the origin counts
// the cells it covers, covered cells hold the negative offset to the origin).
namespace External.Rendering.DocumentObjectModel.Tables
{
    using RalsaLin;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Diagnostics;
    using System.Linq;

    [DebuggerDisplay("Rows = {Rows.Count}, Columns = {Columns.Count}")]
    internal abstract class Table : DocumentElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<Row> rows = new List<Row>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<Column> columns = new List<Column>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<List<Cell>> cells = new List<List<Cell>>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> actualWidth;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> actualHeight;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool cacheCalculations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract TableFormat Format { get; set; }

        public abstract CellFormat CacheCellFormat(CellFormat cellFormat);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract double DefaultRowContentHeight { get; }

        public abstract double GetPadding(Side side);

        public abstract double GetFirstRowContentPadding(Side side);

        /// <summary>
        /// Both collections read through to the private lists, so they always show the current
        /// rows and columns rather than a copy.
        /// </summary>
        public ReadOnlyCollection<Row> Rows { get; }

        public ReadOnlyCollection<Column> Columns { get; }

        protected Table()
        {
            this.Rows = new ReadOnlyCollection<Row>(this.rows);
            this.Columns = new ReadOnlyCollection<Column>(this.columns);
            this.actualWidth = new CalculatedValue<double>(this.CalculateActualWidth, () => this.cacheCalculations);
            this.actualHeight = new CalculatedValue<double>(this.CalculateActualHeight, () => this.cacheCalculations);
        }

        /// <summary>
        /// While on, the sizes of the table and of its rows are computed once and kept; turning it
        /// off drops what was kept.
        /// </summary>
        public bool CacheCalculations
        {
            get { return this.cacheCalculations; }
            set
            {
                if (this.cacheCalculations != value)
                {
                    this.cacheCalculations = value;
                    this.actualWidth.Invalidate();
                    this.actualHeight.Invalidate();
                    foreach (Row row in this.rows)
                        row.CacheCalculations = value;
                }
            }
        }

        public double ActualWidth
        {
            get { return this.actualWidth.GetValue(); }
        }

        public double ActualHeight
        {
            get { return this.actualHeight.GetValue(); }
        }

        private double CalculateActualWidth()
        {
            double width = this.columns.Sum(c => c.ActualWidth);
            if (this.rows.Count > 0)
                width += this.GetPadding(Side.Left) + this.GetPadding(Side.Right);
            return width;
        }

        private double CalculateActualHeight()
        {
            double height = this.rows.Sum(r => r.ActualHeight);
            if (this.rows.Count > 0)
                height += this.GetPadding(Side.Top) + this.GetPadding(Side.Bottom);
            return height;
        }

        public bool IsEmpty
        {
            get { return this.rows.Count == 0 || this.columns.Count == 0; }
        }

        /// <summary>
        /// Cells share their borders when the table has no spacing between them.
        /// </summary>
        public bool CollapsedBorders
        {
            get { return this.CellSpacing == 0; }
        }

        public double CellSpacing
        {
            get { return this.Format.CellSpacing; }
        }

        public Cell this[int row, int column]
        {
            get { return this.GetOrCreateCell(row, column); }
        }

        private Cell CreateCell(int row, int column, CellData data)
            => Cell.Create(this.rows[row], this.columns[column], data ?? CellData.Create(this.CacheCellFormat(CellFormat.Empty)));

        public Column GetOrCreateColumn(int index)
        {
            while (index >= this.columns.Count)
            {
                int columnIndex = this.columns.Count;
                this.columns.Add(Column.Create(this, columnIndex));
                for (int row = 0; row < this.rows.Count; row++)
                    this.cells[row].Add(null);
            }

            return this.columns[index];
        }

        public Row GetOrCreateRow(int index)
        {
            while (index >= this.rows.Count)
                this.InsertRow(this.rows.Count, _ => null);

            return this.rows[index];
        }

        public Cell GetOrCreateCell(int row, int column)
        {
            this.GetOrCreateRow(row);
            this.GetOrCreateColumn(column);
            return this.cells[row][column] ?? (this.cells[row][column] = this.CreateCell(row, column, null));
        }

        private Row InsertRow(int index, Func<int, CellData> cellDataCreator)
        {
            Row row = Row.Create(this, index);
            row.CacheCalculations = this.cacheCalculations;
            this.rows.Insert(index, row);
            if (index > 0)
            {
                this.rows[index - 1].CacheCalculations = false;
                this.rows[index - 1].CacheCalculations = this.cacheCalculations;
            }
            for (int i = index + 1; i < this.rows.Count; i++)
            {
                this.rows[i].CacheCalculations = false;
                this.rows[i].CacheCalculations = this.cacheCalculations;
                Row.IncrementIndex(this.rows[i]);
            }

            var rowCells = new List<Cell>(this.columns.Count);
            this.cells.Insert(index, rowCells);
            for (int column = 0; column < this.columns.Count; column++)
            {
                CellData data = cellDataCreator(column);
                rowCells.Add(data == null ? null : this.CreateCell(index, column, data));
            }

            return row;
        }

        public void RemoveLastColumn()
        {
            if (this.columns.Count == 0)
                return;

            int index = this.columns.Count - 1;
            Column.Delete(this.columns[index]);
            this.columns.RemoveAt(index);
            foreach (List<Cell> rowCells in this.cells)
                rowCells.RemoveAt(index);
        }

        public void RemoveLastRow()
        {
            if (this.rows.Count == 0)
                return;

            int index = this.rows.Count - 1;
            Row.Delete(this.rows[index]);
            this.rows.RemoveAt(index);
            this.cells.RemoveAt(index);
            if (index > 0)
            {
                this.rows[index - 1].CacheCalculations = false;
                this.rows[index - 1].CacheCalculations = this.cacheCalculations;
            }
        }

        /// <summary>
        /// Adds a row that shows the content and format of the source row's cells; merges are set
        /// on the new table by its own SetMerge.
        /// </summary>
        public Row AddRow(Row sourceRow)
        {
            Row row = this.InsertRow(this.rows.Count, i => i < sourceRow.Cells.Count ? ImportCellData(sourceRow.Cells[i]) : null);
            row.Format = sourceRow.Format;
            return row;
        }

        /// <summary>
        /// Puts the source rows (repeated header rows) above the rows of the table, in their order.
        /// </summary>
        public void PrependRows(IEnumerable<Row> sourceRows)
        {
            foreach (Row sourceRow in sourceRows.Reverse())
            {
                Row row = this.InsertRow(0, i => i < sourceRow.Cells.Count ? ImportCellData(sourceRow.Cells[i]) : null);
                row.Format = sourceRow.Format;
                for (int column = 0; column < sourceRow.Cells.Count && column < this.columns.Count; column++)
                {
                    Cell source = sourceRow.Cells[column];
                    if (source.MergeRight > 0)
                        this.SetMerge(this[0, column], source.MergeRight, 0);
                }
            }
        }

        private static CellData ImportCellData(Cell sourceCell)
        {
            var data = CellData.Create(sourceCell.Format);
            data.Content = sourceCell.Content;
            return data;
        }

        /// <summary>
        /// Merges the block of cells that starts at topLeft and spans mergeRight more columns and
        /// mergeDown more rows. Merges that the block cuts through are undone first.
        /// </summary>
        public void SetMerge(Cell topLeft, int mergeRight, int mergeDown)
        {
            int row = topLeft.Row.Index;
            int column = topLeft.Column.Index;
            this.ClearMerge(this[row, column]);

            for (int j = 0; j <= mergeDown; j++)
            {
                for (int i = 0; i <= mergeRight; i++)
                {
                    if (i == 0 && j == 0)
                        continue;
                    Cell cell = this[row + j, column + i];
                    if (cell.IsMerged)
                        this.ClearMerge(cell.MergeOriginOrSelf);
                }
            }

            for (int j = 0; j <= mergeDown; j++)
            {
                for (int i = 0; i <= mergeRight; i++)
                {
                    Cell cell = this[row + j, column + i];
                    if (i == 0 && j == 0)
                        SetMergeData(cell, mergeRight, mergeDown);
                    else
                        SetMergeData(cell, -i, -j);
                }
            }
        }

        private void ClearMerge(Cell origin)
        {
            if (!origin.IsMerged)
                return;

            int row = origin.Row.Index;
            int column = origin.Column.Index;
            int mergeRight = Math.Max(0, origin.MergeRight);
            int mergeDown = Math.Max(0, origin.MergeDown);
            for (int j = 0; j <= mergeDown && row + j < this.rows.Count; j++)
            {
                for (int i = 0; i <= mergeRight && column + i < this.columns.Count; i++)
                    SetMergeData(this[row + j, column + i], 0, 0);
            }
        }

        private static void SetMergeData(Cell cell, int mergeRight, int mergeDown)
        {
            CellData data = Cell.GetData(cell);
            data.MergeRight = mergeRight;
            data.MergeDown = mergeDown;
        }

        /// <summary>
        /// The paragraphs of the table's cells, row by row, nested tables included.
        /// </summary>
        public IEnumerable<Paragraph> GetParagraphs()
        {
            foreach (Row row in this.rows.ToList())
            {
                foreach (Cell cell in row.Cells)
                {
                    if (cell.IsMergeCovered || cell.Content.Elements == null)
                        continue;

                    foreach (DocumentElement element in cell.Content.Elements)
                    {
                        if (element is Paragraph paragraph)
                            yield return paragraph;
                        else if (element is Table table)
                        {
                            foreach (Paragraph nested in table.GetParagraphs())
                                yield return nested;
                        }
                    }
                }
            }
        }
    }
}
