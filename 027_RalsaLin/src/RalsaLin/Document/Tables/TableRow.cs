/*
 * Represents one table row in the document model. It owns a collection of cells and two pieces of
 * shared, cached formatting data: one for row properties and one for table-level overrides. Format
 * wrappers such as TableRowFormat read and write that data through the IFormatProvider, IResolver
 * and IFlyweightProvider interfaces the row implements. Every setter here substitutes the cache's
 * empty data for null. Insert, delete and format-change revisions are stored inside the row format
 * data and pointed back at the row. The row's position is cached in index and recomputed lazily by
 * the parent table after its rows change.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Tables
{
    public sealed class TableRow : Element, IContentElement,
        IFormatProvider<TableRowFormatData>, IResolver<TableRowFormatData>, IFlyweightProvider<TableRowFormatData>,
        IFormatProvider<TableOverrideFormatData>, IResolver<TableOverrideFormatData>, IFlyweightProvider<TableOverrideFormatData>
    {
        /// <summary>
        /// Created once in the constructor with this row as owner and never replaced, so Cells and
        /// Content always hand out the same collection.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TableCellCollection cells;
        /// <summary>
        /// Shared flyweight data for row properties. Document is read from it, so it is never left
        /// null: the constructor and every setter here fall back to the cache's empty data.
        /// </summary>
        private TableRowFormatData formatData;

        /// <summary>
        /// Table-level override formatting for this row, kept apart from formatData and handled the
        /// same way, with the cache's empty data in place of null.
        /// </summary>
        private TableOverrideFormatData tableOverrideFormatData;

        internal Object Tag { get; set; }

        public TableRow(DocumentModel document)
            : base(document)
        {
            this.cells = new TableCellCollection(this);
            this.formatData = document.FormatCache.EmptyTableRowFormatData;
            this.tableOverrideFormatData = document.FormatCache.EmptyTableOverrideFormatData;
        }

        public TableRow(DocumentModel document, IEnumerable<TableCell> cells)
            : this(document)
        {
            // A null sequence is rejected before any cell is added. Cells are then added in
            // enumeration order through the row's own collection.
            if (cells == null)
            {
                throw new ArgumentNullException("cells");
            }

            foreach (TableCell cell in cells)
            {
                this.cells.Add(cell);
            }
        }

        /// <summary>
        /// The cast makes the chained call pick the enumerable overload instead of this one.
        /// Passing no cells gives an empty array and an empty row, while a null array throws
        /// ArgumentNullException from that overload.
        /// </summary>
        public TableRow(DocumentModel document, params TableCell[] cells)
            : this(document, (IEnumerable<TableCell>)cells)
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new TableRowCollection ParentCollection
        {
            get
            {
                return (TableRowCollection)base.ParentCollection;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new Table Parent
        {
            get
            {
                return (Table)base.Parent;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get
            {
                return ElementType.TableRow;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            get
            {
                // Taken from the row format data rather than a stored field, so it relies on
                // formatData always being set.
                return this.formatData.Document;
            }
        }

        public TableCellCollection Cells
        {
            get
            {
                return this.cells;
            }
        }

        public TableRowFormat RowFormat
        {
            get
            {
                // Each read returns a fresh wrapper bound to this row, so setting properties on it
                // writes into this row's data. Two such wrappers compare equal because they share
                // the row as provider.
                return new TableRowFormat(this);
            }

            [param: AllowNull]
            set
            {
                // Null resets the row formatting to the cache's empty data.
                if (value == null)
                {
                    this.formatData = this.Document.FormatCache.EmptyTableRowFormatData;
                }
                else
                {
                    // After SetOwner updates this row's data field, any revisions now held in that
                    // data are set to revise this row, since the assigned format may have carried
                    // revisions bound to another element.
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
            get
            {
                // Held in the row format data, so replacing or clearing RowFormat also replaces or
                // drops it.
                return this.RowFormat.RowRevision;
            }

            set
            {
                if (value == null)
                {
                    this.RowFormat.RowRevision = null;
                }
                else
                {
                    // A row may only carry an insertion or deletion revision. For example, a
                    // FormatChange revision throws here and belongs in RowFormatRevision instead.
                    if (value.RevisionType != RevisionType.Insert && value.RevisionType != RevisionType.Delete)
                    {
                        throw new InvalidOperationException("Invalid revision type for TableRow: " + value.RevisionType);
                    }

                    value.RevisedElement = this;
                    this.RowFormat.RowRevision = value;
                }
            }
        }

        public TableRowFormatRevision RowFormatRevision
        {
            get
            {
                return this.RowFormat.RowFormatRevision;
            }

            set
            {
                if (value == null)
                {
                    this.RowFormat.RowFormatRevision = null;
                }
                else
                {
                    if (value.RevisionType != RevisionType.FormatChange)
                    {
                        throw new InvalidOperationException("Invalid revision type for TableRow format change: " + value.RevisionType);
                    }

                    // Besides binding to this row, the revision is given the row's document before
                    // it is stored.
                    value.RevisedElement = this;
                    value.DocumentModel = this.Document;
                    this.RowFormat.RowFormatRevision = value;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal TableOverrideFormat TableOverrideFormat
        {
            get
            {
                return new TableOverrideFormat(this);
            }

            set
            {
                if (value == null)
                {
                    this.tableOverrideFormatData = this.Document.FormatCache.EmptyTableOverrideFormatData;
                }
                else
                {
                    value.SetOwner(this, ref this.tableOverrideFormatData);
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]

        internal int Index
        {
            get
            {
                // If a change to the parent's rows flagged indices as stale, the whole table
                // recomputes row and column indices first. A row without a parent returns whatever
                // was last assigned, initially -1.
                if (this.Parent != null && this.Parent.NeedsRecalculating)
                {
                    this.Parent.RecalculateRowColumnIndices();
                }

                return this.index;
            }

            set
            {
                this.index = value;
            }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // Only creates an empty row in the destination document for the base Clone to fill.
            return new TableRow(destinationDocument);
        }

        public new TableRow Clone(bool cloneDescendants)
        {
            return (TableRow)base.Clone(cloneDescendants);
        }

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // TableCell is reported as the only type allowed in the cells collection; any other
            // collection gets an empty sequence.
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

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        bool IResolver<TableRowFormatData>.TryResolve<U>(Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            // Row format values are resolved through the row-format visitor rather than by reading
            // formatData alone.
            return TableRowFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get
            {
                return this.formatData;
            }

            set
            {
                // Null coming from the flyweight machinery becomes the cache's empty data.
                this.formatData = value ?? this.Document.FormatCache.EmptyTableRowFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory
        {
            get
            {
                // The cache holding shared TableRowFormatData instances for this row's document.
                return this.formatData.Document.FormatCache.TableRowFormatDataCache;
            }
        }

        bool IResolver<TableOverrideFormatData>.TryResolve<U>(Func<TableOverrideFormatData, U> resolverFunc, out U value)
        {
            // Override values resolve directly from this row's own override data.
            return this.tableOverrideFormatData.TryResolve(resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableOverrideFormatData IFlyweightProvider<TableOverrideFormatData>.Item
        {
            get
            {
                return this.tableOverrideFormatData;
            }

            set
            {
                this.tableOverrideFormatData = value ?? this.Document.FormatCache.EmptyTableOverrideFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableOverrideFormatData> IFlyweightProvider<TableOverrideFormatData>.Factory
        {
            get
            {
                // Found through formatData's document, like the row format cache.
                return this.formatData.Document.FormatCache.TableOverrideFormatDataCache;
            }
        }

        /// <summary>
        /// Stays -1 until the parent table first assigns indices.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int index = -1;
    }
}
