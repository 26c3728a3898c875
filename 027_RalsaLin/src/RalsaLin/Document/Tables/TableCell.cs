using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;
using System.Windows.Media;

namespace RalsaLin.Document.Tables
{
    /// <summary>
    /// Represents a <see cref="TableCell"/> within a <see cref="Table"/>.
    /// </summary>
    public sealed class TableCell : Element, IContentElement, IFormatProvider<TableCellFormatData>, IResolver<TableCellFormatData>, IFlyweightProvider<TableCellFormatData>, IBackgroundColorElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BlockCollection blocks;

        private TableCellFormatData formatData;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int rowSpan = 1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int columnSpan = 1;

        /// <summary>
        /// -1 means the owning table has not yet assigned a grid position; ColumnIndex refreshes it
        /// lazily before reading.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int columnIndex = -1;

        /// <summary>
        /// Initializes a new instance of a <see cref="TableCell"/> class within the specified <see cref="DocumentModel"/>.
        /// </summary>
        /// <param name="document">The <see cref="DocumentModel"/> to create the instance within.</param>
        public TableCell(DocumentModel document) : base(document)
        {
            blocks = new BlockCollection(this);
            // A new cell starts on the shared empty flyweight rather than its own format instance,
            // so unformatted cells share one cache entry.
            this.formatData = document.FormatCache.EmptyTableCellFormatData;
        }

        /// <summary>
        /// Initializes a new instance of a <see cref="TableCell"/> class within the specified <see cref="DocumentModel"/>
        /// that contains the specified collection of <see cref="Block"/> objects.
        /// </summary>
        /// <param name="document">The <see cref="DocumentModel"/> to create the instance within.</param>
        /// <param name="blocks">The initial collection of <see cref="Block"/> objects to include within the <see cref="TableCell"/>.</param>
        public TableCell(DocumentModel document, IEnumerable<Block> blocks) : this(document)
        {
            if (blocks == null)
                throw new ArgumentNullException("blocks");

            foreach (Block block in blocks)
                this.blocks.Add(block);
        }

        /// <summary>
        /// Initializes a new instance of a <see cref="TableCell"/> class within the specified <see cref="DocumentModel"/>
        /// that contains the specified collection of <see cref="Block"/> objects.
        /// </summary>
        /// <param name="document">The <see cref="DocumentModel"/> to create the instance within.</param>
        /// <param name="blocks">The initial collection of <see cref="Block"/> objects to include within the <see cref="TableCell"/>.</param>
        public TableCell(DocumentModel document, params Block[] blocks) : this(document, (IEnumerable<Block>)blocks)
        { }

        /// <summary>
        /// Clone constructor copies only the spans. Blocks start empty and format data stays
        /// unassigned, because CreateCloneInstance calls this and the base Clone fills in the rest.
        /// </summary>
        private TableCell(DocumentModel document, TableCell source) : base(document)
        {
            blocks = new BlockCollection(this);

            rowSpan = source.rowSpan;
            columnSpan = source.columnSpan;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new TableCellCollection ParentCollection
        {
            get { return (TableCellCollection)base.ParentCollection; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new TableRow Parent
        {
            get { return (TableRow)base.Parent; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get { return ElementType.TableCell; }
        }

        /// <summary>
        /// Gets the <see cref="DocumentModel"/> to which the <see cref="TableCell"/> belongs.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            // Read through formatData rather than a stored field, so Document must never run
            // before formatData is assigned, and it follows whichever cache the flyweight came
            // from.
            get { return this.formatData.Document; }
        }

        /// <summary>
        /// Gets the <see cref="BlockCollection"/> containing the content of the <see cref="TableCell"/>.
        /// </summary>
        public BlockCollection Blocks
        {
            get { return blocks; }
        }

        /// <summary>
        /// Gets or sets the number of columns horizontally that the <see cref="TableCell"/> spans.
        /// </summary>
        public int ColumnSpan
        {
            get { return columnSpan; }
            set
            {
                if (value < 1)
                    throw new InvalidOperationException("Row/column span must be greater than zero."); ;

                // The table is only marked dirty on a real change in a cell that sits in a row
                // inside a table; a detached cell just stores the value.
                if (value != columnSpan && Parent != null && Parent.Parent != null)
                    Parent.Parent.NeedsRecalculating = true;

                columnSpan = value;
            }
        }
        
        /// <summary>
        /// Gets or sets the number of rows vertically that the <see cref="TableCell"/> spans.
        /// </summary>
        public int RowSpan
        {
            get { return rowSpan; }
            set
            {
                if (value < 1)
                    throw new InvalidOperationException("Row/column span must be greater than zero."); ;

                // Same rule as ColumnSpan: a real change in an attached cell marks the owning
                // table for grid recalculation.
                if (value != rowSpan && Parent != null && Parent.Parent != null)
                    Parent.Parent.NeedsRecalculating = true;

                rowSpan = value;
            }
        }

        public TableCellFormat CellFormat
        {
            // Each get returns a new wrapper over this cell, so changes made through it apply to
            // this cell's shared format data.
            get { return new TableCellFormat(this); }
            [param: AllowNull]
            set
            {
                // Null resets to the shared empty format, which also drops both revisions stored
                // in it.
                if (value == null)
                {
                    formatData = this.Document.FormatCache.EmptyTableCellFormatData;
                }
                else
                {
                    // SetOwner may swap formatData for another flyweight. The revisions held in
                    // the new data are then pointed back at this cell so they do not keep
                    // referring to a previous owner.
                    value.SetOwner(this, ref this.formatData);

                    if (Revision != null)
                        Revision.RevisedElement = this;

                    if (CellFormatRevision != null)
                        CellFormatRevision.RevisedElement = this;
                }
            }
        }

        public Tracking.Revision Revision
        {
            // Stored in the cell format, so replacing CellFormat also replaces this revision.
            get { return CellFormat.CellRevision; }
            set
            {
                if (value == null)
                {
                    CellFormat.CellRevision = null;
                }
                else
                {
                    // Only insert and delete revisions are allowed on a cell itself; format
                    // changes go through CellFormatRevision.
                    if (value.RevisionType != RevisionType.Insert && value.RevisionType != RevisionType.Delete)
                        throw new InvalidOperationException("Invalid revision type for TableCell: " + value.RevisionType);

                    value.RevisedElement = this;
                    CellFormat.CellRevision = value;
                }
            }
        }


        public TableCellFormatRevision CellFormatRevision
        {
            get { return CellFormat.CellFormatRevision; }
            set
            {
                if (value == null)
                {
                    CellFormat.CellFormatRevision = null;
                }
                else
                {
                    if (value.RevisionType != RevisionType.FormatChange)
                        throw new InvalidOperationException("Invalid revision type for TableCell format change: " + value.RevisionType);

                    value.RevisedElement = this;
                    // The revision is tied to this document as well as this cell, so one copied
                    // from another document is attached here.
                    value.DocumentModel = this.Document;
                    CellFormat.CellFormatRevision = value;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int RowIndex
        {
            get
            {
                // -1 when the cell is not in a row, the same sentinel columnIndex uses.
                return (this.Parent != null) ? this.Parent.Index : -1;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int ColumnIndex
        {
            get
            {
                // Force recalculation of row/column indices if necessary
                if (this.Parent != null && this.Parent.Parent != null && this.Parent.Parent.NeedsRecalculating)
                    this.Parent.Parent.RecalculateRowColumnIndices();

                return this.columnIndex;
            }
            set
            {
                // Set by the table's recalculation; setting it elsewhere would be overwritten on
                // the next recalculation.
                this.columnIndex = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                if (this.RowSpan != 1 || this.ColumnSpan != 1)
                {
                    // Invariant culture keeps the debugger text independent of the machine's
                    // locale; width is shown before height, e.g. "Span = 2 x 3" for two columns
                    // and three rows.
                    return String.Format(CultureInfo.InvariantCulture,
                        "{0}, Span = {1} x {2}",
                        base.DebuggerDisplay,
                        this.ColumnSpan,
                        this.RowSpan);
                }

                return base.DebuggerDisplay;
            }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new TableCell(destinationDocument, this);
        }

        /// <summary>
        /// Creates a new <see cref="Element"/> object that is a copy of the current instance.
        /// If <paramref name="cloneDescendants"/> is <see langword="true"/>, all descendants of the <see cref="Element"/> will also be cloned.
        /// </summary>
        /// <param name="cloneDescendants">Indicates whether or not all descendants of the <see cref="Element"/> will also be cloned.</param>
        /// <returns>A new <see cref="Element"/> object that is a copy of the current instance.</returns>
        public new TableCell Clone(bool cloneDescendants)
        {
            return (TableCell)base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Returns a collection of <see cref="RalsaLin.Document.ElementType"/> values that indicate the type of content contained within the element.
        /// </summary>
        /// <param name="content">The <see cref="ElementCollection"/> containing the child <see cref="Element"/> objects associated with this element.</param>
        /// <returns>A collection of <see cref="RalsaLin.Document.ElementType"/> objects that indicate the content types with the element.</returns>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Only the cell's own block collection declares allowed content; any other collection
            // yields nothing.
            if (content == this.blocks)
            {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
                yield return ElementType.TableOfEntries;
                yield return ElementType.BlockContentControl;
            }
        }

        /// <summary>
        /// Gets the <see cref="ElementCollection"/> instances that contains any <see cref="Element"/> objects that are children of this element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return this.blocks;
            }
        }

        /// <summary>
        /// Accepts the specified <paramref name="visitor"/> object and calls the appropriate VisitElement member.
        /// </summary>
        /// <param name="visitor">An <see cref="IElementVisitor"/> object to accept.</param>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value)
        {
            return TableCellFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
        {
            get { return this.formatData; }
            // Null is replaced with the shared empty format so formatData, and therefore Document,
            // is never null.
            set { this.formatData = value ?? this.Document.FormatCache.EmptyTableCellFormatData; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory
        {
            // Resolved through the current data's document so the factory matches the cache that
            // produced formatData.
            get { return this.formatData.Document.FormatCache.TableCellFormatDataCache; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor
        {
            get { return CellFormat.BackgroundColor; }
        }
    }
}
