/*
 * Records a table cell's format as it was before a format change, kept as a shared format-data
 * object from the document's format cache. The CellFormat property wraps this revision in a new
 * TableCellFormat on each read. The flyweight and resolver interfaces let that wrapper read
 * formatData and replace it through the cache. Once a document is known, a missing value is
 * represented by the cache's empty cell format data rather than by null.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.Tracking
{
    /// <summary>
    /// Represents cell format revision.
    /// </summary>
    public class TableCellFormatRevision : Revision, IFormatProvider<TableCellFormatData>, IResolver<TableCellFormatData>, IFlyweightProvider<TableCellFormatData>
    {
        /// <summary>
        /// Null only for an instance made with the internal constructor, until DocumentModel is
        /// set.
        /// </summary>
        private TableCellFormatData formatData;
        private DocumentModel document;

        /// <summary>
        /// For instances made with the internal constructor: sets the document, and fills
        /// formatData with the empty data only if it is still null, so data already set is kept.
        /// </summary>
        internal DocumentModel DocumentModel
        {
            set
            {
                document = value;

                if (formatData == null)
                    formatData = document.FormatCache.EmptyTableCellFormatData;
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TableCellFormatRevision"/> class.
        /// </summary>
        public TableCellFormatRevision(DocumentModel document) : base(RevisionType.FormatChange)
        {
            this.document = document;
            formatData = document.FormatCache.EmptyTableCellFormatData;
        }

        internal TableCellFormatRevision() : base(RevisionType.FormatChange)
        {
        }

        /// <summary>
        /// Gets or sets <see cref="TableCellFormat"/> object associated with this revision.
        /// </summary>
        public TableCellFormat CellFormat
        {
            get
            {
                // Each read returns a new wrapper bound to this revision, not a stored object.
                return new TableCellFormat(this);
            }
            [param: AllowNull]
            set
            {
                // Null resets the data to the document's empty format data; otherwise formatData
                // is passed by reference to the value's SetOwner.
                if (value == null)
                    formatData = document.FormatCache.EmptyTableCellFormatData;
                else
                    value.SetOwner(this, ref formatData);
            }
        }

        #region IResolver<TableCellFormatData> Members

        bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value)
        {
            return formatData.TryResolve(resolverFunc, out value);
        }
        #endregion

        #region IFlyweightProvider<TableCellFormatData> Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
        {
            get
            {
                return formatData;
            }
            set
            {
                formatData = value ?? document.FormatCache.EmptyTableCellFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory
        {
            get
            {
                // The cache is taken from the format data's own document, not from the document
                // field.
                return formatData.Document.FormatCache.TableCellFormatDataCache;
            }
        }

        #endregion

        internal TableCellFormatRevision Clone()
        {
            // The public constructor reads document.FormatCache, so cloning needs the document to
            // be set. The copy gets a clone of the format data, or null when there is none.
            return new TableCellFormatRevision(document)
            {
                Author = Author,
                Date = Date,
                formatData = formatData?.Clone()
            };
        }
    }
}
