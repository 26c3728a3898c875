/*
 * Holds one conditional part of a table style together with five independent layers of formatting:
 * table, row, cell, paragraph and character. Each layer lives in its own data field and is exposed
 * twice: as a public wrapper property for callers, and through explicit IFormatProvider, IResolver
 * and IFlyweightProvider implementations that the styling machinery uses to read, resolve and
 * share values. Shared instances come from factories on the owning DocumentModel, so Document must
 * be assigned before any Factory property is read. ClearFormatting resets all five layers, and
 * StructurallyEquals compares them.
 */
#pragma warning disable 1591

namespace RalsaLin.Office.Document.Tables
{
    using System.Diagnostics;
    using Collections;
    using StyleImplementation;
    using Utilities.Flyweight;

    public sealed class TableStyleFormat : Format,
        IFormatProvider<TableFormatData>,
        IResolver<TableFormatData>,
        IFlyweightProvider<TableFormatData>,
        IFormatProvider<TableRowFormatData>,
        IResolver<TableRowFormatData>,
        IFlyweightProvider<TableRowFormatData>,
        IFormatProvider<TableCellFormatData>,
        IResolver<TableCellFormatData>,
        IFlyweightProvider<TableCellFormatData>,
        IFormatProvider<ParagraphFormatData>,
        IResolver<ParagraphFormatData>,
        IFlyweightProvider<ParagraphFormatData>,
        IFormatProvider<CharacterFormatData>,
        IResolver<CharacterFormatData>,
        IFlyweightProvider<CharacterFormatData>
    {
        /// <summary>
        /// Hidden from debugger variable windows; the other four data fields stay visible.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableFormatData tableFormatData;
        private TableRowFormatData tableRowFormatData;
        private TableCellFormatData tableCellFormatData;
        private ParagraphFormatData paragraphFormatData;
        private CharacterFormatData characterFormatData;

        /// <summary>
        /// The format type is fixed at construction because the owning collection's Add stores each
        /// instance in the array slot chosen by this type.
        /// </summary>
        public TableStyleFormat(TableStyleFormatType formatType)
        {
            this.FormatType = formatType;
        }

        public TableStyleFormatType FormatType { get; private set; }

        public TableFormat TableFormat
        {
            // Each read builds a new TableFormat wrapper around the data's current Nullable value;
            // the other four format properties follow the same pattern for their layer.
            get
            { return new TableFormat(this.tableFormatData.Nullable); }
            set
            {
                // A null format clears the layer by nulling its Nullable value instead of copying
                // the other object's data; any other value has its whole data field copied into
                // this one.
                if (value.IsNull)
                    this.tableFormatData.Nullable = null;
                else
                    this.tableFormatData = value.tableFormatData;
            }
        }

        public TableRowFormat RowFormat
        {
            get
            { return new TableRowFormat(this.tableRowFormatData.Nullable); }
            set
            {
                if (value.IsNull)
                    this.tableRowFormatData.Nullable = null;
                else
                    this.tableRowFormatData = value.tableRowFormatData;
            }
        }

        public TableCellFormat CellFormat
        {
            get
            { return new TableCellFormat(this.tableCellFormatData.Nullable); }
            set
            {
                if (value.IsNull)
                    this.tableCellFormatData.Nullable = null;
                else
                    this.tableCellFormatData = value.tableCellFormatData;
            }
        }

        public ParagraphFormat ParagraphFormat
        {
            get
            { return new ParagraphFormat(this.paragraphFormatData.Nullable); }
            set
            {
                if (value.IsNull)
                    this.paragraphFormatData.Nullable = null;
                else
                    this.paragraphFormatData = value.paragraphFormatData;
            }
        }

        public CharacterFormat CharacterFormat
        {
            get
            { return new CharacterFormat(this.characterFormatData.Nullable); }
            set
            {
                if (value.IsNull)
                    this.characterFormatData.Nullable = null;
                else
                    this.characterFormatData = value.characterFormatData;
            }
        }

        /// <summary>
        /// Set only from within the assembly; every Factory property below reads through it.
        /// </summary>
        public DocumentModel Document { get; internal set; }

        TableFormatData IFlyweightProvider<TableFormatData>.Item
        {
            get
            {
                // Gives the flyweight machinery direct access to the item held by the table data;
                // the four other providers do the same for their own layer.
                return this.tableFormatData.Item;
            }
            set
            {
                this.tableFormatData.Item = value;
            }
        }

        FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory
        {
            get
            {
                // Read on demand rather than cached, so reassigning Document redirects later
                // factory lookups to the new document.
                return this.Document.TableFormatDataFactory;
            }
        }

        bool IResolver<TableFormatData>.TryResolve<TValue>(External.Func<TableFormatData, TValue> resolverFunc, out TValue value)
        {
            // Resolution is delegated to the data field's own IResolver implementation; this class
            // only picks which of the five layers answers.
            return ((IResolver<TableFormatData>)this.tableFormatData).TryResolve(resolverFunc, out value);
        }

        // Resolver to TableRowFormatData
        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get
            {
                return this.tableRowFormatData.Item;
            }
            set
            {
                this.tableRowFormatData.Item = value;
            }
        }

        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory
        {
            get
            {
                return this.Document.TableRowFormatDataFactory;
            }
        }

        bool IResolver<TableRowFormatData>.TryResolve<TValue>(External.Func<TableRowFormatData, TValue> resolverFunc, out TValue value)
        {
            return ((IResolver<TableRowFormatData>)this.tableRowFormatData).TryResolve(resolverFunc, out value);
        }

        // Resolver to TableCellFormatData
        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
        {
            get
            {
                return this.tableCellFormatData.Item;
            }
            set
            {
                this.tableCellFormatData.Item = value;
            }
        }

        FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory
        {
            get
            {
                return this.Document.TableCellFormatDataFactory;
            }
        }

        bool IResolver<TableCellFormatData>.TryResolve<TValue>(External.Func<TableCellFormatData, TValue> resolverFunc, out TValue value)
        {
            return ((IResolver<TableCellFormatData>)this.tableCellFormatData).TryResolve(resolverFunc, out value);
        }

        // Resolver to ParagraphFormatData
        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get
            {
                return this.paragraphFormatData.Item;
            }
            set
            {
                this.paragraphFormatData.Item = value;
            }
        }

        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get
            {
                return this.Document.ParagraphFormatDataFactory;
            }
        }

        bool IResolver<ParagraphFormatData>.TryResolve<TValue>(External.Func<ParagraphFormatData, TValue> resolverFunc, out TValue value)
        {
            return ((IResolver<ParagraphFormatData>)this.paragraphFormatData).TryResolve(resolverFunc, out value);
        }

        // Resolver to CharacterFormatData
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.characterFormatData.Item;
            }
            set
            {
                this.characterFormatData.Item = value;
            }
        }

        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return this.Document.CharacterFormatDataFactory;
            }
        }

        bool IResolver<CharacterFormatData>.TryResolve<TValue>(External.Func<CharacterFormatData, TValue> resolverFunc, out TValue value)
        {
            return ((IResolver<CharacterFormatData>)this.characterFormatData).TryResolve(resolverFunc, out value);
        }

        public override void ClearFormatting()
        {
            // Each assignment runs through its property setter, so the layers are cleared by the
            // same rule a caller assigning Format.Null would hit; FormatType and Document stay
            // unchanged.
            this.TableFormat = Format.Null;
            this.RowFormat = Format.Null;
            this.CellFormat = Format.Null;
            this.ParagraphFormat = Format.Null;
            this.CharacterFormat = Format.Null;
        }

        protected override DocumentModel DocumentCore
        {
            // Lets the Format base class reach the owning document through whatever Document
            // currently holds.
            get { return this.Document; }
        }

        internal bool StructurallyEquals(TableStyleFormat format)
        {
            // Compares only the five formatting layers, stopping at the first that differs;
            // FormatType and Document are ignored, and a null argument throws
            // NullReferenceException when its first field is read.
            return this.tableFormatData.StructurallyEquals(format.tableFormatData)
                && this.tableRowFormatData.StructurallyEquals(format.tableRowFormatData)
                && this.tableCellFormatData.StructurallyEquals(format.tableCellFormatData)
                && this.paragraphFormatData.StructurallyEquals(format.paragraphFormatData)
                && this.characterFormatData.StructurallyEquals(format.characterFormatData);
        }
    }
}
