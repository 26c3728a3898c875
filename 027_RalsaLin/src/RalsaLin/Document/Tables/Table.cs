/*
 * Models a table block as an ordered collection of rows plus a separate column grid. Its
 * formatting is a shared format-data instance from the document's format cache, which a
 * TableFormat wrapper reads and writes. Row and cell positions are computed rather than kept
 * current here: RecalculateRowColumnIndices walks the rows, applying column and row spans, to
 * assign each row index, each cell column index and the grid width. ColumnCount reruns that pass
 * whenever NeedsRecalculating is set, and TrimExcessColumnSpans uses the resulting indices to
 * collapse grid columns that no cell ends on. Format and column-grid revisions are accepted only
 * as format changes and are pointed back at the table as their revised element.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Document.Tables
{
    /// <summary>Represents a Table in a DocumentModel. </summary>
    public sealed class Table : Block, IContentElement, IFormatProvider<TableFormatData>, IResolver<TableFormatData>, IFlyweightProvider<TableFormatData>
    {
        #region Fields

        /// <summary>
        /// Row collection created with this table as its owner in every constructor, and the only
        /// content collection the table exposes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] 
        private readonly TableRowCollection rows;
        /// <summary>
        /// Column grid with preferred widths, kept apart from the cells, so its count can differ
        /// from ColumnCount.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] 
        private readonly TableColumnCollection columns = new TableColumnCollection();
        /// <summary>
        /// Null until Metadata is first read or set.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] 
        private TableMetadata metadata;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] 
        private TableColumnCollectionRevision tableColumnCollectionRevision;

        /// <summary>
        /// Shared format-data instance from the document's format cache; Document is read through
        /// it, so it must be set before Document or TableFormat is used.
        /// </summary>
        private TableFormatData formatData;
        /// <summary>
        /// Grid width from the last RecalculateRowColumnIndices run; may be stale while
        /// NeedsRecalculating is true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] 
        private int columnCount;

        internal object Tag { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="Table"/> class.
        /// </summary>
        /// <param name="document">
        /// The document.
        /// </param>
        public Table(DocumentModel document)
            : this(document, true)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Table"/> class.
        /// </summary>
        /// <param name="document">
        /// The document.
        /// </param>
        /// <param name="rows">
        /// The rows to populate table with.
        /// </param>
        public Table(DocumentModel document, IEnumerable<TableRow> rows)
            : this(document)
        {
            if (rows == null)
            {
                throw new ArgumentNullException(nameof(rows));
            }

            foreach (TableRow row in rows)
            {
                this.rows.Add(row);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Table"/> class.
        /// </summary>
        /// <param name="document">
        /// The document.
        /// </param>
        /// <param name="rows">
        /// The rows to populate table with.
        /// </param>
        public Table(DocumentModel document, params TableRow[] rows)
            : this(document, (IEnumerable<TableRow>)rows)
        {
        }

        /// <summary>Initializes a new instance of the <see cref="Table"/> class. </summary>
        /// <param name="document">The document.</param>
        /// <param name="rowCount">Number of rows in new table.</param>
        /// <param name="columnCount">Number of cells per row in new table.</param>
        /// <param name="tableCellCreator">Function to create each cell.</param>
        public Table(DocumentModel document, int rowCount, int columnCount, CreateTableCell tableCellCreator)
            : this(document)
        {
            // Zero is allowed for both: zero rows gives an empty table, zero columns gives rows
            // without cells.
            if (rowCount < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(rowCount), rowCount, Messages.ValueNeedsToBeGreaterOrEqual(0));
            }

            if (columnCount < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(columnCount), columnCount, Messages.ValueNeedsToBeGreaterOrEqual(0));
            }

            // Each row is added to Rows before its cells are filled; the creator gets zero-based
            // positions, so creator(1, 2) builds the third cell of the second row.
            for (int row = 0; row < rowCount; row++)
            {
                TableRow item = new TableRow(document);
                Rows.Add(item);
                for (int column = 0; column < columnCount; column++)
                {
                    // A null creator, or one that returns null for a position, falls back to a
                    // default cell.
                    TableCell tableCell = tableCellCreator?.Invoke(row, column) ?? new TableCell(document);
                    item.Cells.Add(tableCell);
                }
            }
        }

        /// <summary>Initializes a new instance of the <see cref="Table"/> class. </summary>
        /// <param name="document">The document.</param>
        /// <param name="rowCount">Number of rows in new table.</param>
        /// <param name="columnCount">Number of cells per row in new table.</param>
        public Table(DocumentModel document, int rowCount, int columnCount)
            : this(document, rowCount, columnCount, null)
        {
        }

        /// <summary>
        /// The public document-only constructor passes true, so every public constructor applies
        /// the table-grid style.
        /// </summary>
        internal Table(DocumentModel document, bool tableGridBaseStyle)
            : base(document)
        {
            this.rows = new TableRowCollection(this);
            // Must come before TableFormat is touched, because Document and the TableFormat
            // wrapper read through formatData.
            this.formatData = document.FormatCache.EmptyTableFormatData;

            if (tableGridBaseStyle)
            {
                TableFormat.SetTableGridStyle();
            }
        }

        /// <summary>
        /// Used for cloning: copies the source's column grid only; rows start empty and formatData
        /// is not assigned here.
        /// </summary>
        private Table(DocumentModel document, Table source)
            : base(document)
        {
            this.rows = new TableRowCollection(this);
            columns = source.columns.Clone();
        }

        #endregion

        #region Properties

        /// <summary>Gets a value indicating a ElementType. </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType => ElementType.Table;

        /// <summary>Gets the DocumentModel that owns the ParagraphCollection that contains this Element.</summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document => formatData.Document;

        /// <summary>Gets the collection of rows in this table.</summary>
        public TableRowCollection Rows => rows;

        /// <summary>Gets the collection of columns in this table.</summary>
        public TableColumnCollection Columns => columns;

        /// <summary>Gets the metadata for this table.</summary>
        public TableMetadata Metadata
        {
            get
            {
                if (this.metadata == null)
                {
                    this.metadata = new TableMetadata();
                }

                return this.metadata;
            }

            internal set => metadata = value;

        }

        /// <summary>
        /// Lets callers test for content without the Metadata getter creating an empty instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasMetadata => metadata != null && !metadata.IsEmpty;

        /// <summary>Gets or sets the TableFormat of this Table. </summary>
        public TableFormat TableFormat
        {
            // Each read builds a fresh wrapper over this table, so it reflects whatever format
            // data the table holds at that moment.
            get => new TableFormat(this);

            set
            {
                // Null resets the table to the document's shared empty format data.
                if (value == null)
                {
                    formatData = this.Document.FormatCache.EmptyTableFormatData;
                }
                else
                {
                    // SetOwner replaces formatData through the ref; if the new format carries a
                    // revision, that revision is re-pointed at this table.
                    value.SetOwner(this, ref formatData);
                    if (TableFormatRevision != null)
                    {
                        TableFormatRevision.RevisedElement = this;
                    }
                }
            }
        }

        /// <summary>Gets or sets the TableFormatRevison of this Table. </summary>
        public TableFormatRevision TableFormatRevision
        {
            // Read through a fresh TableFormat, so it follows the format data the table currently
            // holds.
            get => TableFormat.FormatRevision;

            set
            {
                if (value == null)
                {
                    TableFormat.FormatRevision = null;
                }
                else
                {
                    // Any revision type other than FormatChange throws before the revision is
                    // modified.
                    if (value.RevisionType != RevisionType.FormatChange)
                    {
                        throw new InvalidOperationException("Invalid revision type for Table format change: " + value.RevisionType.ToString());
                    }

                    value.RevisedElement = this;
                    // Binding the document also gives a revision built without one empty format
                    // data, if it has none.
                    value.DocumentModel = this.Document;

                    // A revision without its own style inherits the table's current style.
                    if (value.TableFormat.Style == null)
                    {
                        value.TableFormat.Style = this.TableFormat.Style;
                    }

                    TableFormat.FormatRevision = value;
                }
            }
        }

        /// <summary>Gets or sets the TableGridChange of this Table. </summary>
        public TableColumnCollectionRevision ColumnsRevision
        {
            get => tableColumnCollectionRevision;

            set
            {
                if (value == null)
                {
                    tableColumnCollectionRevision = null;
                }
                else
                {
                    // Same type rule as TableFormatRevision, but no document is bound here.
                    if (value.RevisionType != RevisionType.FormatChange)
                    {
                        throw new InvalidOperationException("Invalid revision type for Table grid change: " + value.RevisionType.ToString());
                    }

                    value.RevisedElement = this;
                    tableColumnCollectionRevision = value;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int RowCount => Rows.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int ColumnCount
        {
            get
            {
                // Reading the count reruns the full index pass whenever NeedsRecalculating is set;
                // that pass clears the flag.
                if (NeedsRecalculating)
                {
                    RecalculateRowColumnIndices();
                }

                return columnCount;
            }

            // Assigning directly does not clear NeedsRecalculating.
            set => columnCount = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool NeedsRecalculating { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                // Shows Columns.Count, the column grid, not the computed ColumnCount, so
                // displaying the table never triggers recalculation.
                return string.Format(CultureInfo.InvariantCulture, "{0}, {1} rows x {2} columns", base.DebuggerDisplay, Rows.Count, Columns.Count);
            }
        }

        #endregion

        #region Methods

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new Table(destinationDocument, this);
        }

        /// <summary>
        /// Narrows the base clone result to Table.
        /// </summary>
        public Table Clone(bool cloneDescendants)
        {
            return (Table)base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Removes grid columns that no cell ends on, shrinking spans and merging column widths to
        /// match; it reads each cell's ColumnIndex as RecalculateRowColumnIndices left it.
        /// </summary>
        internal void TrimExcessColumnSpans()
        {
            // columnNumbers[c] becomes 1 when some cell's last column is c and stays 0 otherwise;
            // the list grows only up to the highest end column, so its last entry is always 1.
            List<int> columnNumbers = new List<int>();

            foreach (TableRow row in Rows)
            {
                foreach (TableCell cell in row.Cells)
                {
                    int endColNum = cell.ColumnIndex + cell.ColumnSpan - 1;

                    while (endColNum >= columnNumbers.Count)
                    {
                        columnNumbers.Add(0);
                    }

                    columnNumbers[endColNum] = 1;
                }
            }

            // Each run of zeros plus the 1 closing it becomes one new column: marks [0,1,0,1] turn
            // into [0,0,1,1], merging old columns 0–1 into new column 0 and 2–3 into new column 1.
            int newColNum = 0;
            for (int i = 0; i < columnNumbers.Count;)
            {
                int runLength = 0;
                // The scan always stops, because the last entry is 1.
                while (columnNumbers[i + runLength] == 0)
                {
                    ++runLength;
                }

                ++runLength;

                for (int j = 0; j < runLength; j++)
                {
                    columnNumbers[i + j] = newColNum;
                }

                i += runLength;
                newColNum++;
            }

            // New spans are collected first and applied after both loops, so every span is
            // computed from the indices and spans as they stood before any change.
            List<KeyValuePair<TableCell, int>> spanValues = new List<KeyValuePair<TableCell, int>>();
            foreach (TableRow row in Rows)
            {
                foreach (TableCell cell in row.Cells)
                {
                    if (cell.ColumnSpan > 1)
                    {
                        // New span is the new column of the cell's last old column minus that of
                        // its first, plus one; under [0,0,1,1] a cell at 0 spanning 4 gets 1 - 0 +
                        // 1 = 2.
                        int span = columnNumbers[cell.ColumnIndex + cell.ColumnSpan - 1] - columnNumbers[cell.ColumnIndex] + 1;
                        if (span != cell.ColumnSpan)
                        {
                            spanValues.Add(new KeyValuePair<TableCell, int>(cell, span));
                        }
                    }
                }
            }

            foreach (KeyValuePair<TableCell, int> pair in spanValues)
            {
                pair.Key.ColumnSpan = pair.Value;
            }

            // With no column grid defined, only the spans are trimmed.
            if (Columns.Count > 0)
            {
                // recalculate columns widths
                List<double> columnWidths = new List<double>();
                // Consecutive old columns with the same new number have their widths summed: 100,
                // 50, 100, 50 under [0,0,1,1] become 150 and 150; grid columns beyond the last
                // cell end are dropped.
                for (int i = 0, colEndIndex = Math.Min(columnNumbers.Count, Columns.Count); i < colEndIndex;)
                {
                    int currentColumn = columnNumbers[i];
                    double currentWidth = 0;
                    while (i < colEndIndex && columnNumbers[i] == currentColumn)
                    {
                        currentWidth += Columns[i].PreferredWidth;
                        ++i;
                    }

                    columnWidths.Add(currentWidth);
                }

                // The grid is rebuilt as new TableColumn objects from the summed widths alone.
                Columns.Clear();
                foreach (double cw in columnWidths)
                {
                    Columns.Add(new TableColumn(cw));
                }
            }
        }

        /// <summary>
        /// Only the rows collection declares content; any other collection yields no element types.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            if (ReferenceEquals(content, rows))
            {
                yield return ElementType.TableRow;
            }
        }

        /// <summary>
        /// Assigns every row its position and every cell a column index that skips columns still
        /// covered by a row span from above, and sets ColumnCount to the widest row's total span.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Reviewed.")]
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Reviewed.")]
        internal void RecalculateRowColumnIndices()
        {
            // The grid width is taken from the row whose cell spans add up to the most columns.
            int colCount = 0;
            foreach (TableRow spanRow in Rows)
            {
                int rowColCount = 0;
                foreach (TableCell cell in spanRow.Cells)
                {
                    rowColCount += cell.ColumnSpan;
                }

                colCount = Math.Max(colCount, rowColCount);
            }

            ColumnCount = colCount;
            // cellAvailable[j] counts the rows, including the current one, for which column j is
            // still occupied; 1 means free.
            int[] cellAvailable = new int[colCount];
            for (int rs = 0; rs < colCount; rs++)
            {
                cellAvailable[rs] = 1;
            }

            // Example: two columns, row 0 holds A with row span 2 and B, row 1 holds only C. A
            // takes column 0 with cellAvailable[0] = 2, B takes column 1; in row 1 column 0 is
            // skipped and dropped to 1, so C gets ColumnIndex 1.
            for (int i = 0; i < Rows.Count; i++)
            {
                TableRow row = Rows[i];
                row.Index = i;
                int j = 0;
                foreach (TableCell cell in row.Cells)
                {
                    // A cell that finds no free column left keeps -1.
                    cell.ColumnIndex = -1;
                    // Columns held by a vertical merge from an earlier row are skipped, and their
                    // count steps down for this row.
                    while (j < colCount && cellAvailable[j] > 1)
                    {
                        cellAvailable[j] -= 1;
                        j += 1;
                    }

                    if (j < colCount)
                    {
                        cell.ColumnIndex = j;
                        int ii = 0;
                        while (ii < cell.ColumnSpan && j < colCount)
                        {
                            // Every spanned column is reserved for the cell's row span; a span
                            // running past the grid edge is cut off.
                            cellAvailable[j] = cell.RowSpan;
                            ii += 1;
                            j += 1;
                        }
                    }
                }

                // Columns beyond the row's last cell also step down, so a merge ends on the right
                // row even when no cell of this row reaches it.
                while (j < colCount)
                {
                    if (cellAvailable[j] > 1)
                    {
                        cellAvailable[j] -= 1;
                    }

                    j += 1;
                }
            }

            NeedsRecalculating = false;
        }

        #region IContentElement Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            // Rows are the table's only child content.
            get { yield return rows; }
        }

        #endregion

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }
        #endregion

        /// <summary>
        /// Resolution goes through TableFormatVisitor with this table, not through formatData alone
        /// as the revision classes do.
        /// </summary>
        bool IResolver<TableFormatData>.TryResolve<T>(Func<TableFormatData, T> resolverFunc, out T value)
        {
            return TableFormatVisitor<T>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableFormatData IFlyweightProvider<TableFormatData>.Item
        {
            get => formatData;

            // A null assignment falls back to the shared empty instance, so this setter never
            // leaves formatData null.
            set => formatData = value ?? this.Document.FormatCache.EmptyTableFormatData;
        }

        /// <summary>
        /// The cache belongs to the document of the current format data.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory => formatData.Document.FormatCache.TableFormatDataCache;
    }
}
