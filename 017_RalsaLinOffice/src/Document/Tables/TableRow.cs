/*
 * Models a table row as a document element that owns its cell collection and two format data
 * values: the row format and the table override format. Both start as the document cache's empty
 * instances, and every setter puts an empty instance back instead of storing null, because
 * Document is read through formatData. Format wrappers are created new on each access and write
 * back through the IFlyweightProvider Item setters, using factories from the document's format
 * cache. Revision setters check the revision type, point the revision at this row, and store it in
 * the row format. Index is computed lazily by the parent table once its row collection has flagged
 * a change.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.Tables
{
    public sealed class TableRow : Element, IContentElement, IFormatProvider<TableRowFormatData>, IFormatProvider<TableOverrideFormatData>
    {
        internal object Tag { get; set; } // Need to differentiate auto-generated rows and user generated.

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int index = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TableCellCollection cells;

        private TableRowFormatData formatData;

        private TableOverrideFormatData tableOverrideFormatData;

        public TableRow(DocumentModel document) : base(document)
        {
            this.cells = new TableCellCollection(this);

            // Rows start with the shared empty format data, never null, so Document can be read at
            // once.
            this.formatData = document.FormatCache.EmptyTableRowFormatData;
            this.tableOverrideFormatData = document.FormatCache.EmptyTableOverrideFormatData;
        }

        public TableRow(DocumentModel document, IEnumerable<TableCell> cells)
            : this(document)
        {
            // A null sequence throws before any cell is added; cells are added in enumeration
            // order.
            if (cells == null)
            {
                throw new ArgumentNullException("cells");
            }

            foreach (TableCell cell in cells)
            {
                this.cells.Add(cell);
            }
        }

        public TableRow(DocumentModel document, params TableCell[] cells)
            : this(document, (IEnumerable<TableCell>)cells)
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new TableRowCollection ParentCollection => (TableRowCollection)base.ParentCollection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new Table Parent => (Table)base.Parent;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType => ElementType.TableRow;

        /// <summary>
        /// Read from formatData, which is why every assignment to formatData swaps null for the
        /// cache's empty instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document => this.formatData.Document;

        public TableCellCollection Cells => this.cells;

        public TableRowFormat RowFormat
        {
            // A new wrapper is created on every read; changes made through it act on this row's
            // data.
            get => new TableRowFormat(this);
            [param: AllowNull]
            set
            {
                if (value == null)
                {
                    this.formatData = this.Document.FormatCache.EmptyTableRowFormatData;
                }
                else
                {
                    // Passes this row and a reference to formatData to the incoming format.
                    // Revisions read back from it are then pointed at this row, since they may
                    // still refer to the row the format was taken from.
                    value.SetOwner(this, ref this.formatData);

                    if (this.Revision != null)
                    {
                        this.Revision.RevisedElement = this;
                    }

                    if (this.RowFormatRevision != null)
                    {
                        this.RowFormatRevision.RevisedElement = this;
                    }
                }
            }
        }

        public Revision Revision
        {
            get => this.RowFormat.RowRevision;
            set
            {
                if (value == null)
                {
                    this.RowFormat.RowRevision = null;
                }
                else
                {
                    // Only Insert or Delete are accepted. RevisedElement is set before the
                    // revision is stored; any other type throws and nothing is stored.
                    switch (value.RevisionType)
                    {
                        case RevisionType.Insert:
                        case RevisionType.Delete:
                            value.RevisedElement = this;
                            this.RowFormat.RowRevision = value;
                            break;
                        default:
                            throw new InvalidOperationException("Invalid revision type for " + nameof(TableRow) + ": " + value.RevisionType);
                    }
                }
            }
        }

        public TableRowFormatRevision RowFormatRevision
        {
            get => this.RowFormat.RowFormatRevision;
            set
            {
                if (value == null)
                {
                    this.RowFormat.RowFormatRevision = null;
                }
                else
                {
                    // Only FormatChange is accepted. Both the revised element and the document are
                    // set before the revision is stored on the row format.
                    if (value.RevisionType != RevisionType.FormatChange)
                    {
                        throw new InvalidOperationException("Invalid revision type for " + nameof(TableRow) + " format change: " + value.RevisionType);
                    }

                    value.RevisedElement = this;
                    value.DocumentModel = this.Document;
                    this.RowFormat.RowFormatRevision = value;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal TableOverrideFormat TableOverrideFormat
        {
            get => new TableOverrideFormat(this);
            set
            {
                if (value == null)
                {
                    // Null resets to the cache's empty override data, keeping the field non-null.
                    this.tableOverrideFormatData = this.Document.FormatCache.EmptyTableOverrideFormatData;
                }
                else
                {
                    value.SetOwner(this, ref this.tableOverrideFormatData);
                }
            }
        }

        /// <summary>
        /// Gets the index of the child element within the parent element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Index
        {
            get
            {
                // Required because TableRow.Clone instance isn't contained in TableCollection to invoke Recalculate.
                if (this.Parent != null && this.Parent.NeedsRecalculating)
                {
                    // One recalculation fills in indices for the table's rows and columns. A row
                    // with no parent returns its stored value, -1 if it was never set.
                    this.Parent.RecalculateRowColumnIndices();
                }

                return this.index;
            }
            set => this.index = value;
        }

        /// <summary>
        /// Creates only an empty row in the destination document; base Clone fills in the rest.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument) => new TableRow(destinationDocument);

        public new TableRow Clone(bool cloneDescendants) => (TableRow)base.Clone(cloneDescendants);

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Reports TableCell only for this row's own cell collection; any other collection
            // yields no types.
            if (object.ReferenceEquals(content, this.cells))
            {
                yield return ElementType.TableCell;
            }
        }

        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return this.cells;
            }
        }

        internal override void Accept(IElementVisitor visitor) => visitor.Visit(this);

        bool IResolver<TableRowFormatData>.TryResolve<U>(Func<TableRowFormatData, U> resolverFunc, out U value) =>
            TableRowFormatVisitor<U>.TryResolve<U>(this, resolverFunc, out value);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory => this.formatData.Document.FormatCache.TableRowFormatDataCache;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get => this.formatData;
            // Null is stored as the empty row format data.
            set => this.formatData = value ?? this.Document.FormatCache.EmptyTableRowFormatData;
        }

        bool IResolver<TableOverrideFormatData>.TryResolve<U>(Func<TableOverrideFormatData, U> resolverFunc, out U value) =>
            this.tableOverrideFormatData.TryResolve<U>(resolverFunc, out value);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableOverrideFormatData IFlyweightProvider<TableOverrideFormatData>.Item
        {
            get => this.tableOverrideFormatData;
            // Null is stored as the empty override data.
            set => this.tableOverrideFormatData = value ?? this.Document.FormatCache.EmptyTableOverrideFormatData;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableOverrideFormatData> IFlyweightProvider<TableOverrideFormatData>.Factory => this.formatData.Document.FormatCache.TableOverrideFormatDataCache;
    }
}
