/*
 * Holds format-change revisions for a table's formatting, a table row's formatting and a table's
 * column grid. The two format revisions keep their formatting the way Table does: a shared
 * format-data instance from the document's format cache, read and written through a fresh
 * TableFormat or TableRowFormat wrapper, with null replaced by the document's empty instance.
 * Their document, and so that fallback, must be bound before the null-handling setters or the
 * flyweight factory are used; Table binds a table format revision through the internal
 * DocumentModel setter.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Utilities.Flyweight;
using System;
using System.Diagnostics;

namespace RalsaLin.Document.Tracking
{
    /// <summary>
    /// Carries its own column collection, apart from the table's, and is always a format change,
    /// the only type Table.ColumnsRevision accepts.
    /// </summary>
    public class TableColumnCollectionRevision : Revision
    {
        private readonly TableColumnCollection columns = new TableColumnCollection();

        public TableColumnCollectionRevision()
            : base(RevisionType.FormatChange)
        {
        }

        public TableColumnCollection Columns => columns;
    }

    public class TableFormatRevision : Revision, IFormatProvider<TableFormatData>, IResolver<TableFormatData>, IFlyweightProvider<TableFormatData>
    {
        private TableFormatData formatData;
        private DocumentModel document;
        internal DocumentModel DocumentModel
        {
            set
            {
                // Only a revision without format data gets the empty instance, so rebinding the
                // document keeps data already set.
                document = value;
                if (formatData == null)
                {
                    formatData = document.FormatCache.EmptyTableFormatData;
                }
            }
        }

        public TableFormatRevision(DocumentModel document)
            : base(RevisionType.FormatChange)
        {
            DocumentModel = document;
        }

        /// <summary>
        /// Leaves document and formatData null until DocumentModel is assigned, as Table's
        /// TableFormatRevision setter does.
        /// </summary>
        internal TableFormatRevision()
            : base(RevisionType.FormatChange)
        {
        }

        public TableFormat TableFormat
        {
            get => new TableFormat(this);

            set
            {
                if (value == null)
                {
                    // Needs the document bound, because the empty instance comes from its format
                    // cache.
                    formatData = document.FormatCache.EmptyTableFormatData;
                }
                else
                {
                    value.SetOwner(this, ref formatData);
                }
            }
        }

        bool IResolver<TableFormatData>.TryResolve<T>(Func<TableFormatData, T> resolverFunc, out T value)
        {
            // Resolves from this revision's own format data only.
            return formatData.TryResolve(resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableFormatData IFlyweightProvider<TableFormatData>.Item
        {
            get => formatData;

            set => formatData = value ?? document.FormatCache.EmptyTableFormatData;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory => formatData.Document.FormatCache.TableFormatDataCache;

        /// <summary>
        /// The initializer runs after the constructor, so the cloned format data replaces the empty
        /// instance the constructor set; a null source gives a null copy.
        /// </summary>
        internal TableFormatRevision Clone()
        {
            return new TableFormatRevision(document)
            {
                Author = this.Author,
                Date = this.Date,
                formatData = this.formatData?.Clone()
            };
        }

    }

    public class TableRowFormatRevision : Revision, IFormatProvider<TableRowFormatData>, IResolver<TableRowFormatData>, IFlyweightProvider<TableRowFormatData>
    {
        private TableRowFormatData formatData;
        private DocumentModel document;
        internal DocumentModel DocumentModel
        {
            set
            {
                document = value;
                if (formatData == null)
                {
                    formatData = document.FormatCache.EmptyTableRowFormatData;
                }
            }
        }

        /// <summary>
        /// Sets the fields directly, which on a new revision matches what the DocumentModel setter
        /// does.
        /// </summary>
        public TableRowFormatRevision(DocumentModel document)
            : base(RevisionType.FormatChange)
        {
            this.document = document;
            formatData = document.FormatCache.EmptyTableRowFormatData;
        }

        internal TableRowFormatRevision()
            : base(RevisionType.FormatChange)
        {
        }

        public TableRowFormat RowFormat
        {
            get => new TableRowFormat(this);

            set
            {
                if (value == null)
                {
                    formatData = document.FormatCache.EmptyTableRowFormatData;
                }
                else
                {
                    value.SetOwner(this, ref formatData);
                }
            }
        }

        bool IResolver<TableRowFormatData>.TryResolve<T>(Func<TableRowFormatData, T> resolverFunc, out T value)
        {
            return formatData.TryResolve(resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get => formatData;

            set => formatData = value ?? document.FormatCache.EmptyTableRowFormatData;
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory => formatData.Document.FormatCache.TableRowFormatDataCache;


        /// <summary>
        /// Same copy rules as TableFormatRevision.Clone.
        /// </summary>
        internal TableRowFormatRevision Clone()
        {
            return new TableRowFormatRevision(document)
            {
                Author = this.Author,
                Date = this.Date,
                formatData = this.formatData?.Clone()
            };
        }

    }
}
