/*
 * Keeps one conditional table-style format as five separate pieces of formatting data: table, row,
 * cell, paragraph and character. Each piece sits in its own field and is exposed through explicit
 * flyweight-provider and resolver interfaces. The public format properties hand out new wrapper
 * objects bound to this instance, and those wrappers reach the fields through the interface
 * members. Until Document is set, the data objects stand alone. Setting Document stamps the
 * document on all five and registers this instance with the five matching caches of the document's
 * format cache. After that, assigning null to a part substitutes that cache's shared empty data.
 */
namespace RalsaLin.Document.Tables
{
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;

    using RalsaLin.Document.StyleImplementation;
    using RalsaLin.Document.Utilities.Flyweight;

    /// <summary>
    /// Each of the three interfaces is implemented once per data kind, and callers pick the kind by
    /// casting, as the property setters do when clearing a part.
    /// </summary>
    public sealed class TableStyleFormat : Format,
        IFormatProvider<TableFormatData>, IResolver<TableFormatData>, IFlyweightProvider<TableFormatData>,
        IFormatProvider<TableRowFormatData>, IResolver<TableRowFormatData>, IFlyweightProvider<TableRowFormatData>,
        IFormatProvider<TableCellFormatData>, IResolver<TableCellFormatData>, IFlyweightProvider<TableCellFormatData>,
        IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>,
        IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
    {
        #region Fields
        /// <summary>
        /// The field initializers, the Item setters and ClearFormatting all put an object in these
        /// fields; null is never stored.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableFormatData tableFormatData = new TableFormatData();
        private TableRowFormatData tableRowFormatData = new TableRowFormatData();
        private TableCellFormatData tableCellFormatData = new TableCellFormatData();
        private ParagraphFormatData paragraphFormatData = new ParagraphFormatData();
        private CharacterFormatData characterFormatData = new CharacterFormatData();
        #endregion

        #region Properties
        /// <summary>
        /// Fixed at construction; TableStyleFormatCollection.Add uses it to pick the slot for the
        /// copy it builds.
        /// </summary>
        public TableStyleFormatType FormatType { get; private set; }

        public TableFormat TableFormat
        {
            // Each read builds a new TableFormat over this instance rather than caching one, so
            // two reads give two different wrapper objects that both refer to this instance.
            get { return new TableFormat(this); }
            [param: AllowNull()]
            set
            {
                // Null goes through the explicit Item setter, which stores empty data instead.
                // Replacing the table data also changes what Document reports, because
                // DocumentCore reads it from tableFormatData.
                if (value == null)
                    ((IFlyweightProvider<TableFormatData>)this).Item = null;
                else
                {
                    // SetOwner receives the field by reference, so it can replace tableFormatData
                    // directly; the row, cell, paragraph and character setters follow the same
                    // pattern with their own fields.
                    value.SetOwner(this, ref this.tableFormatData);
                }
            }
        }

        public TableRowFormat RowFormat
        {
            get { return new TableRowFormat(this); }
            [param: AllowNull()]
            set
            {
                if (value == null)
                    ((IFlyweightProvider<TableRowFormatData>)this).Item = null;
                else
                {
                    value.SetOwner(this, ref this.tableRowFormatData);
                }
            }
        }

        public TableCellFormat CellFormat
        {
            get { return new TableCellFormat(this); }
            [param: AllowNull()]
            set
            {
                if (value == null)
                    ((IFlyweightProvider<TableCellFormatData>)this).Item = null;
                else
                {
                    value.SetOwner(this, ref this.tableCellFormatData);
                }
            }
        }

        public ParagraphFormat ParagraphFormat
        {
            get { return new ParagraphFormat(this); }
            [param: AllowNull()]
            set
            {
                if (value == null)
                    ((IFlyweightProvider<ParagraphFormatData>)this).Item = null;
                else
                {
                    value.SetOwner(this, ref this.paragraphFormatData);
                }
            }
        }

        public CharacterFormat CharacterFormat
        {
            get { return new CharacterFormat(this); }
            [param: AllowNull()]
            set
            {
                if (value == null)
                    ((IFlyweightProvider<CharacterFormatData>)this).Item = null;
                else
                {
                    value.SetOwner(this, ref this.characterFormatData);
                }
            }
        }

        public DocumentModel Document
        {
            // Null until the internal setter runs, because DocumentCore reads it from the table
            // data.
            get { return this.DocumentCore; }
            [param: DisallowNull()]
            internal set
            {
                // Null is refused, so this setter cannot move the format back to the detached
                // state.
                if (value == null)
                    throw new InvalidOperationException();
                // Each part gets the document before this instance is registered in that part's
                // cache, so the data already carries the document when the cache sees it.
                this.tableFormatData.Document = value;
                value.FormatCache.TableFormatDataCache.AddItem(this);
                this.tableRowFormatData.Document = value;
                value.FormatCache.TableRowFormatDataCache.AddItem(this);
                this.tableCellFormatData.Document = value;
                value.FormatCache.TableCellFormatDataCache.AddItem(this);
                this.paragraphFormatData.Document = value;
                value.FormatCache.ParagraphFormatDataCache.AddItem(this);
                this.characterFormatData.Document = value;
                value.FormatCache.CharacterFormatDataCache.AddItem(this);
            }
        }
        #endregion

        public TableStyleFormat(TableStyleFormatType formatType)
        {
            // The five data objects come from the field initializers: fresh, unshared and without
            // a document.
            this.FormatType = formatType;
        }

        #region References
        TableFormatData IFlyweightProvider<TableFormatData>.Item
        {
            get { return this.tableFormatData; }
            // Document is read before the assignment, so it comes from the outgoing table data.
            // Without a document, null becomes a fresh object; with one, it becomes the cache's
            // shared empty instance.
            set { this.tableFormatData = value ?? ((Document == null) ? new TableFormatData() : Document.FormatCache.EmptyTableFormatData); }
        }

        FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory
        {
            get
            {
                // Null while no document is attached, so a caller must handle a missing factory
                // before Document is set.
                if (Document != null)
                    return Document.FormatCache.TableFormatDataCache;
                else
                    return null;
            }
        }

        bool IResolver<TableFormatData>.TryResolve<U>(Func<TableFormatData, U> resolverFunc, out U value)
        {
            // Resolves against whatever data is current, including empty data substituted after a
            // null assignment.
            return ((IFlyweightProvider<TableFormatData>)this).Item.TryResolve(resolverFunc, out value);
        }

        /// <summary>
        /// The row, cell, paragraph and character members below repeat the table pattern exactly,
        /// each against its own field and its own cache.
        /// </summary>
        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get { return this.tableRowFormatData; }
            set { this.tableRowFormatData = value ?? ((Document == null) ? new TableRowFormatData() : Document.FormatCache.EmptyTableRowFormatData); }
        }

        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory
        {
            get
            {
                if (Document != null)
                    return Document.FormatCache.TableRowFormatDataCache;
                else
                    return null;
            }
        }

        bool IResolver<TableRowFormatData>.TryResolve<U>(Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            return ((IFlyweightProvider<TableRowFormatData>)this).Item.TryResolve(resolverFunc, out value);
        }

        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
        {
            get { return this.tableCellFormatData; }
            set { this.tableCellFormatData = value ?? ((Document == null) ? new TableCellFormatData() : Document.FormatCache.EmptyTableCellFormatData); }
        }

        FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory
        {
            get
            {
                if (Document != null)
                    return Document.FormatCache.TableCellFormatDataCache;
                else
                    return null;
            }
        }

        bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value)
        {
            return ((IFlyweightProvider<TableCellFormatData>)this).Item.TryResolve(resolverFunc, out value);
        }

        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get { return this.paragraphFormatData; }
            set { this.paragraphFormatData = value ?? ((Document == null) ? new ParagraphFormatData() : Document.FormatCache.EmptyParagraphFormatData); }
        }

        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get
            {
                if (Document != null)
                    return Document.FormatCache.ParagraphFormatDataCache;
                else
                    return null;
            }
        }

        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            return ((IFlyweightProvider<ParagraphFormatData>)this).Item.TryResolve(resolverFunc, out value);
        }

        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get { return this.characterFormatData; }
            set { this.characterFormatData = value ?? ((Document == null) ? new CharacterFormatData() : Document.FormatCache.EmptyCharacterFormatData); }
        }

        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                if (Document != null)
                    return Document.FormatCache.CharacterFormatDataCache;
                else
                    return null;
            }
        }

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            return ((IFlyweightProvider<CharacterFormatData>)this).Item.TryResolve(resolverFunc, out value);
        }
        #endregion

        public override void ClearFormatting()
        {
            // Resets to fresh unshared objects; an attached format keeps its document.
            DocumentModel document = this.DocumentCore;
            // The document is captured first because DocumentCore reads it from tableFormatData,
            // which this line replaces.
            this.tableFormatData = new TableFormatData();
            this.tableRowFormatData = new TableRowFormatData();
            this.tableCellFormatData = new TableCellFormatData();
            this.paragraphFormatData = new ParagraphFormatData();
            this.characterFormatData = new CharacterFormatData();

            // The new data objects receive the document, but unlike the Document setter this does
            // not add the instance to the caches again.
            if (document != null)
            {
                this.tableFormatData.Document = document;
                this.tableRowFormatData.Document = document;
                this.tableCellFormatData.Document = document;
                this.paragraphFormatData.Document = document;
                this.characterFormatData.Document = document;
            }
        }

        protected override DocumentModel DocumentCore
        {
            // Only the table data is consulted; the other four fields play no part in which
            // document is reported.
            get { return (this.tableFormatData != null) ? this.tableFormatData.Document : null; }
        }

        internal bool StructurallyEquals(TableStyleFormat format)
        {
            // Compares the stored data objects part by part and stops at the first mismatch; a
            // null format throws NullReferenceException.
            return this.tableFormatData.StructurallyEquals(format.tableFormatData)
                && this.tableRowFormatData.StructurallyEquals(format.tableRowFormatData)
                && this.tableCellFormatData.StructurallyEquals(format.tableCellFormatData)
                && this.paragraphFormatData.StructurallyEquals(format.paragraphFormatData)
                && this.characterFormatData.StructurallyEquals(format.characterFormatData);
        }

        internal bool ResolvedEquals(TableStyleFormat format)
        {
            // Compares through fresh wrappers, so each part's ResolvedEquals decides what counts
            // as equal after resolution; it also stops at the first unequal part.
            return this.TableFormat.ResolvedEquals(format.TableFormat)
                && this.RowFormat.ResolvedEquals(format.RowFormat)
                && this.CellFormat.ResolvedEquals(format.CellFormat)
                && this.ParagraphFormat.ResolvedEquals(format.ParagraphFormat)
                && this.CharacterFormat.ResolvedEquals(format.CharacterFormat);
        }
    }
}
