using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>
    /// Represents the table row element.
    /// </summary>
    public sealed class TableRow : Element, IContentElement, IFormatProvider<TableRowFormatData>,
        IResolver<TableRowFormatData>, IFlyweightProvider<TableRowFormatData>,
        IFormatProvider<TableOverrideFormatData>, IResolver<TableOverrideFormatData>,
        IFlyweightProvider<TableOverrideFormatData>
    {
        /// <summary>
        /// The table cells.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TableCellCollection cells;

        /// <summary>
        /// The row format.
        /// </summary>
        private TableRowFormatData formatData;

        /// <summary>
        /// The row properties for table.
        /// </summary>
        private TableOverrideFormatData tableOverrideFormatData;

        /// <summary>
        /// The row index.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int index = -1;

        /// <summary>
        /// Creates a new instance of the <see cref="TableRow"/> type.
        /// </summary>
        /// <param name="document">The document.</param>
        public TableRow(DocumentModel document)
            : base(document)
        {
            // The collection is created with this row as its owner, so cells added to it have this
            // row as their parent.
            this.cells = new TableCellCollection(document, this);
        }

        /// <summary>
        /// Creates a new instance of the <see cref="TableRow"/> type.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="cells">The cells.</param>
        public TableRow(DocumentModel document, IEnumerable<TableCell> cells)
            : this(document)
        {
            // Cells are added after the owning collection exists, because this constructor chains
            // to the one that creates it.
            this.cells.AddRange(cells);
        }

        /// <summary>
        /// Creates a new instance of the <see cref="TableRow"/> type.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="cells">The cells.</param>
        public TableRow(DocumentModel document, params TableCell[] cells)
            : this(document)
        {
            this.cells.AddRange(cells);
        }

        /// <summary>
        /// The row collection in which this instance resides.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new TableRowCollection ParentCollection
        {
            get
            {
                // The cast throws InvalidCastException if the base collection is some other kind;
                // it returns null while the row is in no collection.
                return (TableRowCollection) base.ParentCollection;
            }
        }

        /// <summary>
        /// The parent table of this instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new Table Parent
        {
            get
            {
                // Same rule as ParentCollection: null while detached, and an exception if the
                // parent is not a Table.
                return (Table) base.Parent;
            }
        }

        /// <inheritdoc />
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get
            {
                return ElementType.TableRow;
            }
        }

        /// <inheritdoc />
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            get
            {
                return base.Document;
            }
        }

        /// <summary>
        /// The cells in this row.
        /// </summary>
        public TableCellCollection Cells
        {
            get
            {
                return this.cells;
            }
        }

        /// <summary>
        /// Gets or sets the row format.
        /// </summary>
        public TableRowFormat RowFormat
        {
            get
            {
                // A new TableRowFormat is built on every read; it wraps this row as both resolver
                // and flyweight provider, so reading and writing through it act on formatData
                // directly.
                return new TableRowFormat(
                    this, 
                    this);
            }
            set
            {
                // The setter takes the format's data relative to the current formatData, so the
                // row's own data is replaced by the value the assigned format produces from it.
                this.formatData = value.GetFormatData(this.formatData);
            }
        }

        /// <summary>
        /// Gets or sets the row properties.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal TableOverrideFormat TableOverrideFormat
        {
            get
            {
                // Like RowFormat, each read returns a fresh wrapper over this row, this time over
                // tableOverrideFormatData.
                return new TableOverrideFormat(
                    this, 
                    this);
            }
            set
            {
                this.tableOverrideFormatData = value.GetFormatData(this.tableOverrideFormatData);
            }
        }

        /// <summary>
        /// Gets or sets the index of this instance in the parent table rows collection.
        /// Returns -1 if the index is unknown (e.g. instance is cloned).
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Index
        {
            get
            {
                return this.index;
            }
            set
            {
                // Not checked against the parent collection; the value stays whatever was last
                // assigned.
                this.index = value;
            }
        }

        /// <inheritdoc />
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // Gives an empty row in the destination document; copying of content and formats is
            // left to the caller of this method.
            return new TableRow(destinationDocument);
        }

        /// <inheritdoc />
        public TableRow Clone(bool cloneDescendants)
        {
            // The cells, formatData and tableOverrideFormatData are copied; index is not, so
            // the clone starts with an index of -1, and has
            // no parent until it is added to a collection.
            TableRow clone = new TableRow(this.Document);
            clone.formatData = this.formatData;
            clone.tableOverrideFormatData = this.tableOverrideFormatData;
            if(cloneDescendants)
            {
                foreach (TableCell cell in this.cells)
                {
                    // Each cell is cloned with its own descendants, so the new row shares no cell
                    // or paragraph instances with this row.
                    clone.Cells.Add(cell.Clone(true));
                }
            }
            return clone;
        }

        /// <inheritdoc />
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Only the row's own cell collection admits content, and only TableCell elements; any
            // other collection yields nothing.
            if (content == this.cells)
            {
                yield return ElementType.TableCell;
            }
        }

        /// <inheritdoc />
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                // The cell collection is the row's single content collection.
                yield return this.cells;
            }
        }

        /// <inheritdoc />
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <inheritdoc />
        bool IResolver<TableRowFormatData>.TryResolve<U>(External.Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            // A null formatData means the row sets no row format of its own; returning false with
            // default(U) lets the caller look elsewhere for the value.
            if (this.formatData != null)
            {
                value = resolverFunc(this.formatData);
                return true;
            }

            value = default(U);
            return false;
        }

        /// <inheritdoc />
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get
            {
                return this.formatData;
            }
            set
            {
                // Assigned by the flyweight machinery; null is allowed and means no row-level
                // format.
                this.formatData = value;
            }
        }

        /// <inheritdoc />
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory
        {
            get
            {
                return TableRowFormatData.Factory;
            }
        }

        /// <inheritdoc />
        bool IResolver<TableOverrideFormatData>.TryResolve<U>(External.Func<TableOverrideFormatData, U> resolverFunc,
            out U value)
        {
            // Same rule as the row format resolver: false and default(U) when the row carries no
            // override data.
            if (this.tableOverrideFormatData != null)
            {
                value = resolverFunc(this.tableOverrideFormatData);
                return true;
            }

            value = default(U);
            return false;
        }

        /// <inheritdoc />
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableOverrideFormatData IFlyweightProvider<TableOverrideFormatData>.Item
        {
            get
            {
                return this.tableOverrideFormatData;
            }
            set
            {
                // Null is allowed here and means no override data for this row.
                this.tableOverrideFormatData = value;
            }
        }

        /// <inheritdoc />
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableOverrideFormatData> IFlyweightProvider<TableOverrideFormatData>.Factory
        {
            get
            {
                return TableOverrideFormatData.Factory;
            }
        }
    }
}
