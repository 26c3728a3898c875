/*
 * Models a table as rows of cells, where each cell can span several grid columns and rows.
 * Formatting is kept in shared format data taken from the document's FormatCache, and format and
 * cell revisions are stored on that format. Column positions are worked out lazily. Changing a
 * cell's span flags the owning table through NeedsRecalculating, and the next read of
 * Table.ColumnCount or TableCell.ColumnIndex calls RecalculateRowColumnIndices for the whole
 * table. TrimExcessColumnSpans reuses those indices to merge grid columns that no cell ends on,
 * narrowing spans and adding up column widths to match.
 */
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
namespace RalsaLin.Office.Document.Tables {
    using System.Diagnostics.CodeAnalysis;

    /// <summary>
    /// A block element whose content is a single collection of rows, and which resolves its
    /// formatting through its own format data and the table format visitor.
    /// </summary>
    public sealed class Table : Block, IContentElement, IFormatProvider<TableFormatData>, IResolver<TableFormatData>, IFlyweightProvider<TableFormatData> {

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TableRowCollection rows;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TableColumnCollection columns = new TableColumnCollection();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableMetadata metadata;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableColumnCollectionRevision tableColumnCollectionRevision;

        /// <summary>
        /// The format data is assigned before the grid style is applied, because Document is read
        /// from formatData.Document and would fail while formatData is still null.
        /// </summary>
        internal Table(DocumentModel document, bool tableGridBaseStyle)
            : base(document) {
            rows = new TableRowCollection(this);
            formatData = document.FormatCache.EmptyTableFormatData;
            if (tableGridBaseStyle) {
                TableFormat.SetTableGridStyle();
            }
        }

        public Table(DocumentModel document)
            : this(document, true) {
        }

        /// <summary>
        /// Rows are added one at a time through the table's own collection, in enumeration order; a
        /// null sequence throws before anything is added.
        /// </summary>
        public Table(DocumentModel document, IEnumerable<TableRow> rows)
            : this(document) {
            if (rows == null) {
                throw new ArgumentNullException("rows");
            }

            foreach (TableRow row in rows) {
                this.rows.Add(row);
            }
        }

        /// <summary>
        /// A null array is passed on as a null sequence, so it throws ArgumentNullException from
        /// the overload above.
        /// </summary>
        public Table(DocumentModel document, params TableRow[] rows)
            : this(document, (IEnumerable<TableRow>) rows) {
        }

        /// <summary>
        /// Negative counts throw, and zero for either count gives a table with no cells. Each row
        /// is added to the table before its cells are filled. The creator is called as (row,
        /// column); for 2 rows and 3 columns it runs for (0,0) through (1,2), giving 6 cells. A
        /// null creator, or a creator that returns null, yields a blank cell.
        /// </summary>
        public Table(DocumentModel document, int rowCount, int columnCount, CreateTableCell tableCellCreator)
            : this(document) {
            if (rowCount < 0) {
                throw new ArgumentOutOfRangeException("rowCount", rowCount, Messages.ValueNeedsToBeGreaterOrEqual(0));
            }
            if (columnCount < 0) {
                throw new ArgumentOutOfRangeException("columnCount", columnCount, Messages.ValueNeedsToBeGreaterOrEqual(0));
            }
            for (int i = 0; i < rowCount; ++i) {
                TableRow row = new TableRow(document);
                Rows.Add(row);
                for (int j = 0; j < columnCount; ++j) {
                    row.Cells.Add(tableCellCreator != null ? tableCellCreator(i, j) ?? new TableCell(document) : new TableCell(document));
                }
            }
        }

        public Table(DocumentModel document, int rowCount, int columnCount)
            : this(document, rowCount, columnCount, null) {
        }

        /// <summary>
        /// Used only for cloning. The new table starts with no rows and gets a copy of the source's
        /// column definitions.
        /// </summary>
        private Table(DocumentModel document, Table source)
            : base(document) {
            rows = new TableRowCollection(this);
            columns = source.columns.Clone();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType {
            get {
                return ElementType.Table;
            }
        }

        /// <summary>
        /// Derived from the format data, so formatData must never be null; every setter here
        /// replaces null with the cache's empty format data.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document {
            get {
                return formatData.Document;
            }
        }

        public TableRowCollection Rows {
            get {
                return rows;
            }
        }

        public TableColumnCollection Columns {
            get {
                return columns;
            }
        }

        /// <summary>
        /// Created on first read, so reading this property allocates; HasMetadata checks for
        /// content without creating anything.
        /// </summary>
        public TableMetadata Metadata {
            get {
                if (metadata == null) {
                    metadata = new TableMetadata();
                }

                return metadata;
            }

            internal set {
                metadata = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasMetadata {
            get {
                return metadata != null && !metadata.IsEmpty;
            }
        }

        /// <summary>
        /// Each read returns a new wrapper bound to this table. Setting null resets to empty format
        /// data. Otherwise SetOwner writes the new data into formatData by reference, and any
        /// existing format revision is pointed back at this table.
        /// </summary>
        public TableFormat TableFormat {
            get {
                return new TableFormat(this);
            }

            [param: AllowNull]
            set {
                if (value == null) {
                    formatData = Document.FormatCache.EmptyTableFormatData;
                } else {
                    value.SetOwner(this, ref formatData);
                    if (TableFormatRevision != null) {
                        TableFormatRevision.RevisedElement = this;
                    }
                }
            }
        }

        /// <summary>
        /// Only FormatChange revisions are accepted. The revision is tied to this table and its
        /// document, and if its recorded format has no style it takes the current style, so that
        /// the old state still names a style. Null clears the stored revision.
        /// </summary>
        public TableFormatRevision TableFormatRevision {
            get {
                return TableFormat.FormatRevision;
            }

            set {
                if (value == null) {
                    TableFormat.FormatRevision = null;
                    return;
                }

                if (value.RevisionType != RevisionType.FormatChange) {
                    throw new InvalidOperationException("Invalid revision type for Table format change: " + value.RevisionType);
                }

                value.RevisedElement = this;
                value.DocumentModel = Document;
                if (value.TableFormat.Style == null) {
                    value.TableFormat.Style = TableFormat.Style;
                }
                TableFormat.FormatRevision = value;
            }
        }

        /// <summary>
        /// Kept in a field of the table rather than on the format data; only FormatChange is
        /// accepted, and null clears it.
        /// </summary>
        public TableColumnCollectionRevision ColumnsRevision {
            get {
                return tableColumnCollectionRevision;
            }

            set {
                if (value == null) {
                    tableColumnCollectionRevision = null;
                } else {
                    if (value.RevisionType != RevisionType.FormatChange) {
                        throw new InvalidOperationException("Invalid revision type for Table grid change: " + value.RevisionType);
                    }

                    value.RevisedElement = this;
                    tableColumnCollectionRevision = value;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int RowCount {
            get {
                return Rows.Count;
            }
        }

        /// <summary>
        /// The grid width used for placing cells, equal to the sum of the first row's column spans.
        /// It is not Columns.Count, and it is recomputed on read whenever the table is flagged.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int ColumnCount {
            get {
                if (NeedsRecalculating) {
                    RecalculateRowColumnIndices();
                }

                return columnCount;
            }

            set {
                columnCount = value;
            }
        }

        /// <summary>
        /// Cached result of RecalculateRowColumnIndices; only valid while NeedsRecalculating is
        /// false.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int columnCount;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay {
            get {
                return String.Format(CultureInfo.InvariantCulture, "{0}, {1} rows x {2} columns", base.DebuggerDisplay, Rows.Count, Columns.Count);
            }
        }

        /// <summary>
        /// Routes base cloning to the private constructor, which copies only the column
        /// definitions.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument) {
            return new Table(destinationDocument, this);
        }

        public Table Clone(bool cloneDescendants) {
            return (Table) base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Removes grid columns that no cell ends on. It merges each such column into the next
        /// column where some cell ends, shrinks spans to match and adds up the merged widths.
        /// </summary>
        internal void TrimExcessColumnSpans() {
            // One entry per grid column, up to the furthest column any cell reaches: first 1 where
            // a cell ends and 0 elsewhere, then overwritten with the merged column index.
            List<int> columnRemap = new List<int>();

            foreach (TableRow row in Rows) {
                foreach (TableCell cell in row.Cells) {
                    int maxColumnIndex = cell.ColumnIndex + cell.ColumnSpan - 1;
                    while (maxColumnIndex >= columnRemap.Count) {
                        columnRemap.Add(0);
                    }

                    columnRemap[maxColumnIndex] = 1;
                }
            }

            // Every run of unmarked columns plus the marked column that closes it becomes one
            // merged column. For example, marks [0,0,1,0,1] become [0,0,0,1,1] with 2 merged
            // columns. The list's last entry is always marked, so the zero scan always stops.
            int visibleColumnCount = 0;
            {
                for (int i = 0; i < columnRemap.Count;) {
                    int j = 0;
                    for (; columnRemap[i + j] == 0; ++j) {
                    }

                    ++j;
                    for (int k = 0; k < j; ++k) {
                        columnRemap[i + k] = visibleColumnCount;
                    }

                    i += j;
                    ++visibleColumnCount;
                }
            }

            // New spans are collected first and applied afterwards. Setting ColumnSpan flags the
            // table, and the next ColumnIndex read would recompute positions from the new spans
            // while the remap still describes the old grid.
            List<KeyValuePair<TableCell, int>> updatedSpans = new List<KeyValuePair<TableCell, int>>();
            foreach (TableRow row in Rows) {
                foreach (TableCell cell in row.Cells) {
                    if (cell.ColumnSpan > 1) {
                        // The span is the distance between the merged indices of the cell's first
                        // and last column. With remap [0,0,0,1,1], a cell at 0 with span 3 gets 0
                        // - 0 + 1 = 1, and a cell at 1 with span 4 gets 1 - 0 + 1 = 2.
                        int newSpan = columnRemap[cell.ColumnIndex + cell.ColumnSpan - 1] - columnRemap[cell.ColumnIndex] + 1;
                        if (newSpan != cell.ColumnSpan) {
                            updatedSpans.Add(new KeyValuePair<TableCell, int>(cell, newSpan));
                        }
                    }
                }
            }

            foreach (KeyValuePair<TableCell, int> cellAndSpan in updatedSpans) {
                cellAndSpan.Key.ColumnSpan = cellAndSpan.Value;
            }

            // Widths are rebuilt only when columns are defined. Columns past the end of the remap
            // or past Columns.Count are dropped.
            if (Columns.Count > 0) {
                List<double> columnWidths = new List<double>();
                for (int i = 0, columnWidthsCount = Math.Min(columnRemap.Count, Columns.Count); i < columnWidthsCount;) {
                    int columnMap = columnRemap[i];
                    double columnWidth = 0;
                    // Adds up the preferred widths of the consecutive columns that share one
                    // merged index. Widths [10,20,30,40,50] with remap [0,0,0,1,1] become [60,90].
                    for (; i < columnWidthsCount && columnRemap[i] == columnMap; ++i) {
                        columnWidth += Columns[i].PreferredWidth;
                    }

                    columnWidths.Add(columnWidth);
                }

                Columns.Clear();
                foreach (double width in columnWidths) {
                    Columns.Add(new TableColumn(width));
                }
            }
        }

        /// <summary>
        /// The row collection is the only content here, and it accepts rows alone.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content) {
            if (content == rows) {
                yield return ElementType.TableRow;
            }
        }

        /// <summary>
        /// Gives each row its index and each cell the grid column it starts in, skipping columns
        /// still covered by cells from rows above that span several rows. A cell that finds no free
        /// column within the grid keeps -1.
        /// </summary>
        internal void RecalculateRowColumnIndices() {
            int columnCount = 0;
            if (Rows.Count > 0) {
                foreach (TableCell cell in Rows[0].Cells) {
                    columnCount += cell.ColumnSpan;
                }
            }

            ColumnCount = columnCount;
            // For each column, how many more rows a cell from above still covers; 1 means the
            // column is free in the current row.
            int[] spanningRows = new int[columnCount];
            for (int i = 0; i < columnCount; ++i) {
                spanningRows[i] = 1;
            }

            for (int rowIndex = 0; rowIndex < Rows.Count; ++rowIndex) {
                TableRow row = Rows[rowIndex];
                row.Index = rowIndex;
                int columnIndex = 0;
                foreach (TableCell cell in row.Cells) {
                    cell.ColumnIndex = -1;
                    // Covered columns before the cell are skipped, each counting down by one. With
                    // two columns, if row 0 holds A (RowSpan 2) and B, the single cell of row 1
                    // skips column 0 (2 becomes 1) and is placed at column 1.
                    for (; columnIndex < columnCount && spanningRows[columnIndex] > 1; ++columnIndex) {
                        --spanningRows[columnIndex];
                    }

                    if (columnIndex < columnCount) {
                        cell.ColumnIndex = columnIndex;
                        // Marks the columns this cell covers with its row span; a span that runs
                        // past the grid width is cut off at the last column.
                        for (int localSpan = 0; localSpan < cell.ColumnSpan && columnIndex < columnCount; ++columnIndex, ++localSpan) {
                            spanningRows[columnIndex] = cell.RowSpan;
                        }
                    }
                }

                // Covered columns after the row's last cell also count down, so a vertical merge
                // ends after the right number of rows.
                for (; columnIndex < columnCount; ++columnIndex) {
                    if (spanningRows[columnIndex] > 1) {
                        --spanningRows[columnIndex];
                    }
                }
            }

            // Cleared only after every row and cell has been updated.
            NeedsRecalculating = false;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content {
            get {
                yield return rows;
            }
        }

        /// <summary>
        /// Set by TableCell span setters and read by ColumnCount and TableCell.ColumnIndex to
        /// decide whether to recompute.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool NeedsRecalculating { get; set; }

        internal object Tag { get; set; }

        internal override void Accept(IElementVisitor visitor) {
            visitor.Visit(this);
        }

        /// <summary>
        /// Format lookup for this table is handed to the table format visitor.
        /// </summary>
        bool IResolver<TableFormatData>.TryResolve<U>(Func<TableFormatData, U> resolverFunc, out U value) {
            return TableFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        /// <summary>
        /// Null is replaced with empty format data, so Document stays readable.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableFormatData IFlyweightProvider<TableFormatData>.Item {
            get {
                return formatData;
            }

            set {
                formatData = value ?? Document.FormatCache.EmptyTableFormatData;
            }
        }

        /// <summary>
        /// The cache comes from the document of the current format data.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory {
            get {
                return formatData.Document.FormatCache.TableFormatDataCache;
            }
        }

        private TableFormatData formatData;
    }

    /// <summary>
    /// A table cell that holds blocks, a row span and a column span, its own format data, and
    /// insert/delete and format-change revisions.
    /// </summary>
    public sealed class TableCell : Element, IContentElement, IFormatProvider<TableCellFormatData>, IResolver<TableCellFormatData>, IFlyweightProvider<TableCellFormatData>, IBackgroundColorElement {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BlockCollection blocks;

        public TableCell(DocumentModel document)
            : base(document) {
            blocks = new BlockCollection(this);
            // Set in the constructor because Document reads formatData.Document.
            formatData = document.FormatCache.EmptyTableCellFormatData;
        }

        /// <summary>
        /// A null sequence throws, and blocks are added in order.
        /// </summary>
        public TableCell(DocumentModel document, IEnumerable<Block> blocks)
            : this(document) {
            if (blocks == null) {
                throw new ArgumentNullException("blocks");
            }

            foreach (Block block in blocks) {
                this.blocks.Add(block);
            }
        }

        public TableCell(DocumentModel document, params Block[] blocks)
            : this(document, (IEnumerable<Block>) blocks) {
        }

        /// <summary>
        /// Used only for cloning. It copies both spans, while blocks start empty and the column
        /// index keeps its -1 default.
        /// </summary>
        private TableCell(DocumentModel document, TableCell source)
            : base(document) {
            blocks = new BlockCollection(this);
            rowSpan = source.rowSpan;
            columnSpan = source.columnSpan;
        }

        /// <summary>
        /// Hides the base member with the cell collection type it always has when attached.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new TableCellCollection ParentCollection {
            get {
                return (TableCellCollection) base.ParentCollection;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new TableRow Parent {
            get {
                return (TableRow) base.Parent;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType {
            get {
                return ElementType.TableCell;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document {
            get {
                return formatData.Document;
            }
        }

        public BlockCollection Blocks {
            get {
                return blocks;
            }
        }

        /// <summary>
        /// Values below 1 throw. A real change flags the table only when the cell sits in a row
        /// that belongs to a table, and setting the same value leaves the flag untouched.
        /// </summary>
        public int ColumnSpan {
            get {
                return columnSpan;
            }

            set {
                if (value < 1) {
                    throw new InvalidOperationException("Row/column span must be greater than zero.");
                }

                if (value != columnSpan) {
                    if (Parent != null && Parent.Parent != null) {
                        Parent.Parent.NeedsRecalculating = true;
                    }
                }

                columnSpan = value;
            }
        }

        /// <summary>
        /// Same rules as ColumnSpan: below 1 throws, and a change flags the owning table if there
        /// is one.
        /// </summary>
        public int RowSpan {
            get {
                return rowSpan;
            }

            set {
                if (value < 1) {
                    throw new InvalidOperationException("Row/column span must be greater than zero.");
                }

                if (value != rowSpan) {
                    if (Parent != null && Parent.Parent != null) {
                        Parent.Parent.NeedsRecalculating = true;
                    }
                }

                rowSpan = value;
            }
        }

        /// <summary>
        /// A new wrapper on each read. Setting a value rebinds the cell revision and the format
        /// revision to this cell, and setting null drops to empty format data.
        /// </summary>
        public TableCellFormat CellFormat {
            get {
                return new TableCellFormat(this);
            }

            [param: AllowNull]
            set {
                if (value == null) {
                    formatData = Document.FormatCache.EmptyTableCellFormatData;
                } else {
                    value.SetOwner(this, ref formatData);
                    if (Revision != null) {
                        Revision.RevisedElement = this;
                    }

                    if (CellFormatRevision != null) {
                        CellFormatRevision.RevisedElement = this;
                    }
                }
            }
        }

        /// <summary>
        /// Stored on the cell format; only Insert and Delete are accepted, and null clears it.
        /// </summary>
        public Revision Revision {
            get {
                return CellFormat.CellRevision;
            }

            set {
                if (value == null) {
                    CellFormat.CellRevision = null;
                } else {
                    if (value.RevisionType != RevisionType.Insert && value.RevisionType != RevisionType.Delete) {
                        throw new InvalidOperationException("Invalid revision type for TableCell: " + value.RevisionType);
                    }

                    value.RevisedElement = this;
                    CellFormat.CellRevision = value;
                }
            }
        }

        /// <summary>
        /// Only FormatChange is accepted, and the revision is tied to this cell and its document
        /// before it is stored.
        /// </summary>
        public TableCellFormatRevision CellFormatRevision {
            get {
                return CellFormat.CellFormatRevision;
            }

            set {
                if (value == null) {
                    CellFormat.CellFormatRevision = null;
                    return;
                }

                if (value.RevisionType != RevisionType.FormatChange) {
                    throw new InvalidOperationException("Invalid revision type for TableCell format change: " + value.RevisionType);
                }

                value.RevisedElement = this;
                value.DocumentModel = Document;
                CellFormat.CellFormatRevision = value;
            }
        }

        /// <summary>
        /// -1 when detached. Otherwise this is the parent row's Index as last set by
        /// RecalculateRowColumnIndices, and unlike ColumnIndex it does not trigger a recompute.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int RowIndex {
            get {
                if (Parent == null) {
                    return -1;
                }

                return Parent.Index;
            }
        }

        /// <summary>
        /// Reading recomputes indices for the whole owning table when it is flagged. A detached
        /// cell, or one with no free column in the grid, reports -1.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int ColumnIndex {
            get {
                if (Parent != null && Parent.Parent != null && Parent.Parent.NeedsRecalculating) {
                    Parent.Parent.RecalculateRowColumnIndices();
                }

                return columnIndex;
            }

            set {
                columnIndex = value;
            }
        }

        /// <summary>
        /// Spans are shown as columns x rows, and only when either span is not 1.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay {
            get {
                if (RowSpan != 1 || ColumnSpan != 1) {
                    return String.Format(CultureInfo.InvariantCulture, "{0}, Span = {1} x {2}", base.DebuggerDisplay, ColumnSpan, RowSpan);
                }

                return base.DebuggerDisplay;
            }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument) {
            return new TableCell(destinationDocument, this);
        }

        public new TableCell Clone(bool cloneDescendants) {
            return (TableCell) base.Clone(cloneDescendants);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int rowSpan = 1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int columnSpan = 1;

        /// <summary>
        /// -1 until the owning table places this cell.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int columnIndex = -1;

        /// <summary>
        /// A cell's blocks may be paragraphs, nested tables, tables of entries or block content
        /// controls.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content) {
            if (content == blocks) {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
                yield return ElementType.TableOfEntries;
                yield return ElementType.BlockContentControl;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content {
            get {
                yield return blocks;
            }
        }

        internal override void Accept(IElementVisitor visitor) {
            visitor.Visit(this);
        }

        bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value) {
            return TableCellFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item {
            get {
                return formatData;
            }

            set {
                formatData = value ?? Document.FormatCache.EmptyTableCellFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory {
            get {
                return formatData.Document.FormatCache.TableCellFormatDataCache;
            }
        }

        private TableCellFormatData formatData;

        /// <summary>
        /// The background color is read from the cell's resolved format.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor {
            get {
                return CellFormat.BackgroundColor;
            }
        }
    }
}
