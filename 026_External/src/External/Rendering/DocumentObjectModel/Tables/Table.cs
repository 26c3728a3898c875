/*
 * Models a grid of rows, columns and per-cell data, creating cells on demand, merging cells and
 * measuring the table's width and height. The abstract Table keeps three private lists in step:
 * rows, columns, and a jagged cells list indexed [row][column] whose slots stay null until a cell
 * is first read. Each Row reads its cells back through the table's indexer, so reading a row's
 * cells creates any missing ones, and it derives its edge widths, paddings and height from its own
 * cells and its neighbouring rows. With CacheCalculations on, measurements are stored in
 * CalculatedValue fields, and row inserts and removals turn caching off on the neighbouring rows
 * whose values depend on the change. PreFormattedTable supplies the format, padding and default
 * row height, and caches cell formats built from a default paragraph format.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    using External.Collections;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Linq;

    [DebuggerDisplay("Rows = {Rows.Count}, Columns = {Columns.Count}")]
    internal abstract class Table : DocumentObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IList<Row> rows = new List<Row>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IList<Column> columns = new List<Column>();
        /// <summary>
        /// Outer list has one entry per row and each inner list one slot per column; a slot is null
        /// until GetOrCreateCell fills it.
        /// </summary>
        private readonly IList<IList<CellData>> cells = new List<IList<CellData>>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> actualWidth = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> actualHeight = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool cacheCalculations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract TableFormat Format { get; set; }

        public abstract CellFormat CacheCellFormat(CellFormat cellFormat);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract double DefaultRowContentHeight { get; }

        public abstract double GetPadding(Side side);

        /// <summary>
        /// Used by Row.CalculateContentPadding for the first row on a side that has no neighbouring
        /// row.
        /// </summary>
        public abstract double GetFirstRowContentPadding(Side side);

        /// <summary>
        /// Read-only view over the private list through delegates, so it reflects later inserts and
        /// removals without being rebuilt.
        /// </summary>
        public ReadOnlyCollection<Row> Rows { get; private set; }

        public ReadOnlyCollection<Column> Columns { get; private set; }

        protected Table(DocumentObject parent)
            : base(parent)
        {
            this.Rows = new ReadOnlyCollection<Row>(i => this.rows[i], () => this.rows.Count);
            this.Columns = new ReadOnlyCollection<Column>(i => this.columns[i], () => this.columns.Count);
        }

        protected Table()
        {
            this.Rows = new ReadOnlyCollection<Row>(i => this.rows[i], () => this.rows.Count);
            this.Columns = new ReadOnlyCollection<Column>(i => this.columns[i], () => this.columns.Count);
        }

        /// <summary>
        /// Turning caching off drops the table's stored width and height and sets false on every
        /// current column and row. Turning it on changes only this flag, which rows and columns
        /// created afterwards copy; nothing is computed until the next read.
        /// </summary>
        public bool CacheCalculations
        {
            get { return this.cacheCalculations; }
            set
            {
                if (this.cacheCalculations != value)
                {
                    if (!value)
                    {
                        this.actualWidth.Value = null;
                        this.actualHeight.Value = null;
                        foreach (Column column in this.Columns)
                            column.CacheCalculations = false;
                        foreach (Row row in this.Rows)
                            row.CacheCalculations = false;
                    }

                    this.cacheCalculations = value;
                }
            }
        }

        public double ActualWidth
        {
            get
            {
                return this.CacheCalculations ? this.actualWidth.GetValue(this.CalculateActualWidth) : this.CalculateActualWidth();
            }
        }

        public double ActualHeight
        {
            get
            {
                return this.CacheCalculations ? this.actualHeight.GetValue(this.CalculateActualHeight) : this.CalculateActualHeight();
            }
        }

        /// <summary>
        /// Sums the column widths, then adds the first row's top and bottom edge widths. Example:
        /// columns 50 and 30 with first-row edges 1 and 2 give 83. With no rows, only the column
        /// sum is returned.
        /// </summary>
        private double CalculateActualWidth()
        {
            double actualWidth = this.Columns.Sum(c => c.ActualWidth);
            if (this.Rows.Any())
            {
                Row firstRow = this.Rows[0];
                actualWidth += firstRow.TopEdgeWidth + firstRow.BottomEdgeWidth;
            }
            return actualWidth;
        }

        /// <summary>
        /// Sum of every row's ActualHeight; a table without rows gives 0.
        /// </summary>
        private double CalculateActualHeight()
        {
            double actualHeight = this.Rows.Sum(r => r.ActualHeight);
            return actualHeight;
        }

        /// <summary>
        /// True when either dimension is zero, even if the other has entries.
        /// </summary>
        public bool IsEmpty
        {
            get { return this.Rows.Count == 0 || this.Columns.Count == 0; }
        }

        /// <summary>
        /// Borders count as collapsed only when the format's cell spacing is exactly zero.
        /// </summary>
        public bool CollapsedBorders
        {
            get { return this.Format.GetCellSpacing() == 0; }
        }

        public double CellSpacing
        {
            get { return this.Format.GetCellSpacing(); }
        }

        /// <summary>
        /// Reading through the indexer grows the table as needed, so out-of-range indexes add rows
        /// and columns instead of failing.
        /// </summary>
        public Cell this[int row, int column]
        {
            get { return this.GetOrCreateCell(row, column); }
        }

        /// <summary>
        /// Inserts the new column, shifts the Index of every later column, and adds a null slot at
        /// the same position in each row's cell list so cells stay aligned with their columns.
        /// </summary>
        private void InsertColumn(int index)
        {
            this.columns.Insert(index, new Column(this, index) { CacheCalculations = this.CacheCalculations });
            foreach (Column column in this.Columns.Skip(index + 1))
                column.Index++;

            foreach (IList<CellData> row in this.cells)
                row.Insert(index, null);

            this.ResizeColumns(this.Columns.Count);
        }

        /// <summary>
        /// Detaches every column past columnCount, trims from the end, and appends new columns
        /// numbered from the old length. The null check passes over the null slot that
        /// RemoveColumnAt leaves at the end. Cell lists are not touched here.
        /// </summary>
        private void ResizeColumns(int columnCount)
        {
            foreach (Column column in this.Columns.Skip(columnCount))
                if (column != null)
                    column.Parent = null;

            int oldLength = this.columns.Count;
            while (this.columns.Count > columnCount)
                this.columns.RemoveAt(this.columns.Count - 1);
            for (int i = oldLength; i < columnCount; i++)
                this.columns.Add(new Column(this, i){ CacheCalculations = this.CacheCalculations });
        }

        /// <summary>
        /// The previous row's bottom values and every later row's values depend on their
        /// neighbours, so caching is turned off on them and the later rows' indexes are shifted.
        /// The cell list is built after the row is in place, so a creator that reads rows[index]
        /// sees the new row.
        /// </summary>
        private Row InsertRow(int index, Func<int, CellData> cellDataCreator)
        {
            Row row = Row.Create(this, index);
            row.CacheCalculations = this.CacheCalculations;
            this.rows.Insert(index, row);
            if (index > 0)
                this.rows[index - 1].CacheCalculations = false;
            foreach (Row laterRow in this.Rows.Skip(index + 1))
            {
                laterRow.CacheCalculations = false;
                Row.IncrementIndex(laterRow);
            }

            this.cells.Insert(index, Enumerable.Range(0, this.Columns.Count).Select(cellDataCreator).ToList());

            this.ResizeRows(this.Rows.Count);
            return row;
        }

        /// <summary>
        /// Rows past rowCount are detached and trimmed, new rows are appended, and the outer cell
        /// list is passed to ReduceTo with rowCount. New rows get empty cell lists, which Resize
        /// then fills to the column count.
        /// </summary>
        private void ResizeRows(int rowCount)
        {
            foreach (Row row in this.Rows.Skip(rowCount))
                Row.Delete(row);

            int oldLength = this.rows.Count;
            while (this.rows.Count > rowCount)
                this.rows.RemoveAt(this.rows.Count - 1);
            for (int i = oldLength; i < rowCount; i++)
            {
                Row row = Row.Create(this, i);
                row.CacheCalculations = this.CacheCalculations;
                this.rows.Add(row);
            }

            this.cells.ReduceTo(rowCount);
            for (int i = oldLength; i < rowCount; i++)
                this.cells.Add(new List<CellData>());
        }

        /// <summary>
        /// Does nothing when the size already matches. Otherwise resizes rows and columns, then
        /// trims each row's cell list to columnCount and appends CellData for any missing column.
        /// </summary>
        private void Resize(int rowCount, int columnCount)
        {
            if (rowCount != this.Rows.Count || columnCount != this.Columns.Count)
            {
                this.ResizeRows(rowCount);
                this.ResizeColumns(columnCount);

                foreach (IList<CellData> cellsInRow in this.cells)
                {
                    cellsInRow.ReduceTo(columnCount);
                    for (int i = cellsInRow.Count; i < columnCount; i++)
                        cellsInRow.Add(new CellData(this, this.rows[0], this.columns[i]));
                }
            }
        }

        /// <summary>
        /// Appends columns one at a time at the end until the index exists.
        /// </summary>
        public Column GetOrCreateColumn(int index)
        {
            while (index >= this.Columns.Count)
                this.InsertColumn(this.Columns.Count);

            return this.Columns[index];
        }

        /// <summary>
        /// Appends rows whose cell slots are all null, one slot per current column.
        /// </summary>
        public Row GetOrCreateRow(int index)
        {
            while (index >= this.Rows.Count)
                this.InsertRow(this.Rows.Count, _ => null);

            return this.Rows[index];
        }

        /// <summary>
        /// The row is created first and then the column, and InsertColumn adds a slot to every row
        /// list, so the slot always exists. Example: on an empty table, [1,2] adds two rows with
        /// empty lists, then three columns add three null slots to each, and cells[1][2] is created
        /// and stored so later reads return the same object.
        /// </summary>
        public Cell GetOrCreateCell(int row, int column)
        {
            this.GetOrCreateRow(row);
            this.GetOrCreateColumn(column);
            return this.cells[row][column] ?? (this.cells[row][column] = new CellData(this, this.rows[row], this.columns[column]));
        }

        /// <summary>
        /// Detaches the column, shifts later columns and their cells left while rebinding each
        /// moved cell to its new column, and nulls the last slots. Resize then shrinks by one,
        /// dropping those trailing null slots. It is only reached from RemoveLastColumn, where
        /// index is the last column and both shift loops run zero times.
        /// </summary>
        private void RemoveColumnAt(int index)
        {
            this.columns[index].Parent = null;
            for (int i = index + 1; i < this.columns.Count; i++)
            {
                this.columns[i].Index--;
                this.columns[i - 1] = this.columns[i];
            }
            this.columns[this.columns.Count - 1] = null;
            for (int j = 0; j < this.cells.Count; j++)
            {
                for (int i = index + 1; i < this.cells[j].Count; i++)
                {
                    this.cells[j][i].Column = this.columns[i - 1];
                    this.cells[j][i - 1] = this.cells[j][i];
                }
                this.cells[j][this.cells[j].Count - 1] = null;
            }
            this.Resize(this.Rows.Count, this.Columns.Count - 1);
        }

        /// <summary>
        /// Does nothing when there are no columns.
        /// </summary>
        public void RemoveLastColumn()
        {
            if (this.Columns.Count > 0)
                this.RemoveColumnAt(this.Columns.Count - 1);
        }

        /// <summary>
        /// Detaches the row and removes it together with its cell list. The previous row now has a
        /// different Next, so its cached values are dropped, as are those of any rows now at or
        /// after index.
        /// </summary>
        private void RemoveRowAt(int index)
        {
            Row.Delete(this.rows[index]);
            this.rows.RemoveAt(index);
            this.cells.RemoveAt(index);
            if (index > 0)
                this.rows[index - 1].CacheCalculations = false;
            foreach (Row laterRow in this.Rows.Skip(index))
                laterRow.CacheCalculations = false;
        }

        /// <summary>
        /// Does nothing when there are no rows.
        /// </summary>
        public void RemoveLastRow()
        {
            if (this.Rows.Count > 0)
                this.RemoveRowAt(this.Rows.Count - 1);
        }

        /// <summary>
        /// Snapshots the source row's cells, which reads them through the source table's indexer
        /// and so creates any that are missing. The source row needs at least as many cells as this
        /// table has columns. Each new CellData is bound to this table, the newly inserted row and
        /// column i, then filled by the importer.
        /// </summary>
        private Row InsertRow(int index, Row sourceRow, Func<CellData, CellData, CellData> cellDataImporter)
        {
            IList<CellData> sourceRowCells = sourceRow.Cells.Cast<CellData>().ToList();
            return this.InsertRow(index, i => cellDataImporter(sourceRowCells[i], new CellData(this, this.rows[index], this.columns[i])));
        }

        /// <summary>
        /// Appends a new row at the end whose cells take content and format from the source row.
        /// </summary>
        public Row AddRow(Row sourceRow)
        {
            return this.InsertRow(this.Rows.Count, sourceRow, Table.ImportAddedCellData);
        }

        /// <summary>
        /// Inserts at 1, after the existing first row, or at 0 on an empty table. Sources are
        /// inserted in reverse at one fixed index so they keep their order: with rows H and sources
        /// A, B, inserting B gives H, B, then A gives H, A, B.
        /// </summary>
        public void PrependRows(IEnumerable<Row> sourceRows)
        {
            int rowIndex = Math.Min(1, this.Rows.Count);
            foreach (Row sourceRow in sourceRows.Reverse())
                this.InsertRow(rowIndex, sourceRow, Table.ImportPrependedCellData);
        }

        /// <summary>
        /// mergeRight and mergeDown count extra cells beyond the top-left, so mergeRight 2 and
        /// mergeDown 1 store MergeRight 3 and MergeDown 2 and cover six cells. The first two loops
        /// walk the first row and first column of the span found by ReduceTo from the old span and
        /// the new arguments, chaining each cell's MergedTo to the cell before it. The final loop
        /// points every cell of the new rectangle except the top-left directly at the top-left,
        /// overwriting chain links set above for cells inside it. Any cell already merged elsewhere
        /// is first passed back to SetMerge with its own current span less one. Cells outside the
        /// table are created, which grows it.
        /// </summary>
        public void SetMerge(Cell topLeft, int mergeRight, int mergeDown)
        {
            CellData topLeftData = (CellData)topLeft;
            int mergeRightRemainder = (topLeftData.MergeRight - 1).ReduceTo(mergeRight);
            int mergeDownRemainder = (topLeftData.MergeDown - 1).ReduceTo(mergeDown);
            CellData prevCell = topLeftData;
            for (int i = 1; i <= mergeRightRemainder; i++)
            {
                CellData cell = (CellData)this.GetOrCreateCell(topLeft.Row.Index, topLeft.Column.Index + i);
                if (cell.MergedTo != null)
                    this.SetMerge(cell, cell.MergeRight - 1, cell.MergeDown - 1);
                cell.MergedTo = prevCell;
                prevCell = cell;
            }
            prevCell = topLeftData;
            for (int i = 1; i <= mergeDownRemainder; i++)
            {
                CellData cell = (CellData)this.GetOrCreateCell(topLeft.Row.Index + i, topLeft.Column.Index);
                if (cell.MergedTo != null)
                    this.SetMerge(cell, cell.MergeRight - 1, cell.MergeDown - 1);
                cell.MergedTo = prevCell;
                prevCell = cell;
            }
            topLeftData.MergeRight = mergeRight + 1;
            topLeftData.MergeDown = mergeDown + 1;

            for (int i = 0; i <= mergeRight; i++)
            {
                for (int j = 0; j <= mergeDown; j++)
                {
                    if (i > 0 || j > 0)
                    {
                        CellData cell = (CellData)this.GetOrCreateCell(topLeft.Row.Index + j, topLeft.Column.Index + i);
                        if (cell.MergedTo != null)
                            this.SetMerge(cell, cell.MergeRight - 1, cell.MergeDown - 1);
                        cell.MergedTo = topLeftData;
                    }
                }
            }
        }

        /// <summary>
        /// Assigns the source's Content and Format to the new cell, which keeps its own table, row
        /// and column binding.
        /// </summary>
        private static CellData ImportAddedCellData(CellData sourceCellData, CellData cellData)
        {
            cellData.Content = sourceCellData.Content;
            cellData.Format = sourceCellData.Format;
            return cellData;
        }

        /// <summary>
        /// Does the same as ImportAddedCellData; used for rows inserted by PrependRows.
        /// </summary>
        private static CellData ImportPrependedCellData(CellData sourceCellData, CellData cellData)
        {
            cellData.Content = sourceCellData.Content;
            cellData.Format = sourceCellData.Format;
            return cellData;
        }
    }

    /// <summary>
    /// Table with no parent whose format, default paragraph format and default row content height
    /// are set from outside.
    /// </summary>
    internal sealed class PreFormattedTable : Table
    {
        /// <summary>
        /// Keyed by the incoming CellFormat. Cleared whenever Format or DefaultParagraphFormat
        /// changes.
        /// </summary>
        private readonly IDictionary<CellFormat, CellFormat> cellFormatCache;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableFormat format;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double defaultRowContentHeight;
        private ParagraphFormat defaultParaFormat;
        private Action<double[]> widthSetter;
        public ParagraphFormat DefaultParagraphFormat
        {
            get { return this.defaultParaFormat; }
            set
            {
                // Setting the same value keeps the cache; a different value clears it because
                // cached entries embed the default paragraph format.
                if (this.defaultParaFormat != value)
                {
                    this.defaultParaFormat = value;
                    this.cellFormatCache.Clear();
                }
            }
        }

        public Action<double[]> WidthSetter
        {
            get { return this.widthSetter; }
            set { this.widthSetter = value; }
        }

        public PreFormattedTable()
            : base(null)
        {
            this.cellFormatCache = new Dictionary<CellFormat, CellFormat>();
        }

        public override TableFormat Format
        {
            get
            {
                return this.format;
            }
            set
            {
                this.format = value;
                this.cellFormatCache.Clear();
            }
        }

        public override double DefaultRowContentHeight
        {
            get { return this.defaultRowContentHeight; }
        }

        /// <summary>
        /// On the first request for a key, builds a format whose TextFormat is a clone of
        /// DefaultParagraphFormat overridden by the cell's text format, with the other fields taken
        /// over unchanged. Later requests with an equal key return that same instance.
        /// DefaultParagraphFormat must be set before the first miss.
        /// </summary>
        public override CellFormat CacheCellFormat(CellFormat cellFormat)
        {
            CellFormat cachedFormat;
            if (!this.cellFormatCache.TryGetValue(cellFormat, out cachedFormat))
            {
                cachedFormat = new CellFormat
                {
                    TextFormat = this.DefaultParagraphFormat.Clone()
                        .OverrideWith(cellFormat.TextFormat),
                    FillColor = cellFormat.FillColor,
                    BorderColor = cellFormat.BorderColor,
                    Border = cellFormat.Border,
                    VAlign = cellFormat.VAlign,
                    Extra = cellFormat.Extra,
                    WordWrap = cellFormat.WordWrap
                };
                this.cellFormatCache.Add(cellFormat, cachedFormat);
            }
            return cachedFormat;
        }

        public override double GetPadding(Side side)
        {
            return this.Format.GetPadding(side);
        }

        /// <summary>
        /// Returns 0, so the first row gets no extra content padding on its outer sides.
        /// </summary>
        public override double GetFirstRowContentPadding(Side side)
        {
            return 0;
        }

        /// <summary>
        /// Provided as a method because the overridden property has only a getter.
        /// </summary>
        public void SetDefaultRowContentHeight(double value)
        {
            this.defaultRowContentHeight = value;
        }
    }

    [DebuggerDisplay("Index = {Index}, ActualHeight = {ActualHeight}")]
    internal sealed class Row
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> topEdgeWidth = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> bottomEdgeWidth = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> topContentPadding = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> bottomContentPadding = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> contentHeight = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> actualHeight = new CalculatedValue<double>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool cacheCalculations;
        /// <summary>
        /// Set to null by Delete when the row leaves the table.
        /// </summary>
        private Table table;
        /// <summary>
        /// Kept equal to the row's position in Table.Rows, which Previous, Next, IsFirst and IsLast
        /// rely on; Table shifts it through IncrementIndex.
        /// </summary>
        private int index;
        private RowFormat format;
        private TableOverrideFormat tableOverrideFormat;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Table Table
        {
            get { return this.table; }
            private set { this.table = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Index
        {
            get { return this.index; }
            private set { this.index = value; }
        }
        public ReadOnlyCollection<Cell> Cells { get; private set; }
        public RowFormat Format { get { return this.format; } set { this.format = value; } }
        public TableOverrideFormat TableOverrideFormat { get { return this.tableOverrideFormat; } set { this.tableOverrideFormat = value; } }

        private Row(Table table, int index)
        {
            this.Table = table;
            this.Index = index;
        }

        /// <summary>
        /// Turning caching off clears all six stored measurements; turning it on computes nothing
        /// until the next read.
        /// </summary>
        public bool CacheCalculations
        {
            get { return this.cacheCalculations; }
            set
            {
                if (this.cacheCalculations != value)
                {
                    if (!value)
                    {
                        this.topEdgeWidth.Value = null;
                        this.bottomEdgeWidth.Value = null;
                        this.topContentPadding.Value = null;
                        this.bottomContentPadding.Value = null;
                        this.contentHeight.Value = null;
                        this.actualHeight.Value = null;
                    }
                    this.cacheCalculations = value;
                }
            }
        }

        public double TopEdgeWidth
        {
            get
            {
                return this.CacheCalculations ? this.topEdgeWidth.GetValue(this.CalculateEdgeWidth, Side.Top) : this.CalculateEdgeWidth(Side.Top);
            }
        }

        public double BottomEdgeWidth
        {
            get
            {
                return this.CacheCalculations ? this.bottomEdgeWidth.GetValue(this.CalculateEdgeWidth, Side.Bottom) : this.CalculateEdgeWidth(Side.Bottom);
            }
        }

        public double TopContentPadding
        {
            get
            {
                return this.CacheCalculations ? this.topContentPadding.GetValue(this.CalculateContentPadding, Side.Top) : this.CalculateContentPadding(Side.Top);
            }
        }

        public double BottomContentPadding
        {
            get
            {
                return this.CacheCalculations ? this.bottomContentPadding.GetValue(this.CalculateContentPadding, Side.Bottom) : this.CalculateContentPadding(Side.Bottom);
            }
        }

        public double ContentHeight
        {
            get
            {
                return this.CacheCalculations ? this.contentHeight.GetValue(this.CalculateContentHeight) : this.CalculateContentHeight();
            }
        }

        public double ActualHeight
        {
            get
            {
                return this.CacheCalculations ? this.actualHeight.GetValue(this.CalculateActualHeight) : this.CalculateActualHeight();
            }
        }

        /// <summary>
        /// On an outer side, meaning no neighbouring row, this is the table's padding. Between rows
        /// it is the widest cell border on that side, plus that cell's padding when borders are
        /// separated. Example: bottom borders 1 and 2 with paddings 3 and 1 give 2 when collapsed
        /// and max(4, 3) = 4 when separated.
        /// </summary>
        private double CalculateEdgeWidth(Side side)
        {
            Row adjacentRow = (side == Side.Top ? this.Previous : this.Next);
            return adjacentRow == null ? this.Table.GetPadding(side) : this.Table.CollapsedBorders ?
                this.Cells.Max(c => c.GetBorder(side).Width) :
                this.Cells.Max(c => c.GetBorder(side).Width + c.GetPadding(side));
        }

        /// <summary>
        /// On an outer side the first row takes the table's first-row content padding and any other
        /// row takes 0. Between rows with collapsed borders, each cell's padding is passed to
        /// ReduceTo with its border width on the opposite side; otherwise the largest padding is
        /// used.
        /// </summary>
        private double CalculateContentPadding(Side side)
        {
            Side oppositeSide = (side == Side.Top ? Side.Bottom : Side.Top);
            Row adjacentRow = (side == Side.Top ? this.Previous : this.Next);
            return adjacentRow == null ? this.IsFirst ? this.Table.GetFirstRowContentPadding(side) : 0 :
                this.Table.CollapsedBorders ? this.Cells.Max(c => c.GetPadding(side).ReduceTo(c.GetBorder(oppositeSide).Width)) :
                this.Cells.Max(c => c.GetPadding(side));
        }

        private double CalculateContentHeight()
        {
            // Guarded because LINQ's Max throws on an empty sequence; a row in a table without
            // columns has no cells.
            return this.Cells.Count > 0 ? this.Cells.Max(r => Row.CalculateCellContentHeight(r)) : 0;
        }

        /// <summary>
        /// Subtracts from the cell's height its inner paddings and both border widths. A padding is
        /// skipped on the first or last row, and which side's padding is used depends on whether
        /// the cell's Border flags include that side. Example: height 20, middle row, both flags
        /// set, paddings 2 and 3, borders 1 and 1 gives 20 - 2 - 3 - 2 = 13.
        /// </summary>
        private static double CalculateCellContentHeight(Cell cell)
        {
            double innerHeight = cell.Height
                - (cell.Row.IsFirst ? 0 : cell.GetPadding((cell.Border & Side.Top) != 0 ? Side.Top : Side.Bottom))
                - (cell.Row.IsLast ? 0 : cell.GetPadding((cell.Border & Side.Bottom) != 0 ? Side.Bottom : Side.Top))
                - (cell.GetBorder(Side.Top).Width + cell.GetBorder(Side.Bottom).Width);
            return innerHeight;
        }

        /// <summary>
        /// Zero for a row without cells. Otherwise the sum of edges, paddings and content, for
        /// example 1 + 2 + 13 + 3 + 1 = 20.
        /// </summary>
        private double CalculateActualHeight()
        {
            double height = 0;
            if (this.Cells.Count != 0)
            {
                height = this.TopEdgeWidth + this.TopContentPadding + this.ContentHeight + this.BottomContentPadding + this.BottomEdgeWidth;
            }
            return height;
        }

        internal static Row Create(Table table, int index)
        {
            Row row = new Row(table, index);
            // The item delegate reads row.index at call time, so it follows IncrementIndex, and it
            // goes through the table indexer, which creates missing cells. The count comes from
            // the table's current column count.
            row.Cells = new ReadOnlyCollection<Cell>(i => row.Table[row.index, i], () => table.Columns.Count);
            return row;
        }

        internal static void Delete(Row row)
        {
            row.table = null;
        }

        /// <summary>
        /// Static because the Index setter is private; Table.InsertRow calls it for each later row.
        /// </summary>
        internal static void IncrementIndex(Row row)
        {
            row.index++;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsFirst { get { return this.Index == 0; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsLast { get { return this.Index == this.table.Rows.Count - 1; } }

        /// <summary>
        /// Null for the first row, so top-side calculations treat it as an outer edge.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Row Previous { get { return this.Index == 0 ? null : this.table.Rows[this.Index - 1]; } }

        /// <summary>
        /// Null for the last row, so bottom-side calculations treat it as an outer edge.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Row Next { get { return this.Index == this.table.Rows.Count - 1 ? null : this.table.Rows[this.Index + 1]; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool CollapsedBorders { get { return this.Table.CollapsedBorders; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double CellSpacing { get { return this.Table.CellSpacing; } }
    }
}
