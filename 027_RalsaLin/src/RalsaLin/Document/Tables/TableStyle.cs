/*
 * Holds a table style's own table, row, cell, paragraph and character format data, plus a
 * collection of conditional formats that apply only to parts of a table such as header rows,
 * banded rows or corner cells. Each ITableStyleFormatProvider TryResolve first asks the
 * conditional formats that are active for the given row or cell, then this style's own data, then
 * the base style, which repeats the same steps. Which formats are active is decided lazily while
 * they are enumerated, and a per-lookup context object records whether first/last row or column
 * formats have been seen, so the banding checks depend on that order. Attaching to a document
 * points all five data objects at it and registers this style in the document's format caches.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using External.Fixed.Structure;

namespace RalsaLin.Document.Tables
{
    // Note:
    // Logic is not implemented for the table borders tags (tcBorders, tblBorders, tblCellSpacing which has nested tcBorders and tblBorders) of conditional formatting tables styles in the below methods.
    // - TryResolve
    // - GetActiveConditionalFormatsForRow
    // - GetActiveConditionalFormatsForCell
    // - CheckTableStyleFormatType(TableStyleFormatType formatType, TableRow row, int rowBandSize, TableStyleFormatTypeContext context)
    // - CheckTableStyleFormatType(TableStyleFormatType formatType, TableCell cell, int rowBandSize, int columnBandSize, TableStyleFormatTypeContext context)
    // - CheckTableCellBorderType

    public sealed class TableStyle : Style, ITableStyleFormatProvider<TableFormatData>, ITableStyleFormatProvider<TableRowFormatData>, ITableStyleFormatProvider<TableCellFormatData>, ITableStyleFormatProvider<ParagraphFormatData>, ITableStyleFormatProvider<CharacterFormatData>
    {
        /// <summary>
        /// Typed backing store for BaseStyleCore, so BaseStyle can return a TableStyle without a
        /// cast; only table styles can be stored here.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private TableStyle? baseStyle;
        /// <summary>
        /// The five data objects are never null: the explicit Item setters replace null with an
        /// empty instance, and the Document setter relies on all five being present.
        /// </summary>
        private TableFormatData tableFormatData = new TableFormatData();
        private TableRowFormatData tableRowFormatData = new TableRowFormatData();
        private TableCellFormatData tableCellFormatData = new TableCellFormatData();
        private ParagraphFormatData paragraphFormatData = new ParagraphFormatData();
        private CharacterFormatData characterFormatData = new CharacterFormatData();
        /// <summary>
        /// Readonly, so the collection instance lives as long as the style; the Document setter and
        /// the equality methods walk its entries.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private readonly TableStyleFormatCollection conditionalFormats = new TableStyleFormatCollection();

        /// <summary>
        /// The style starts with fresh, empty format data and no conditional formats, and is not
        /// yet attached to a document.
        /// </summary>
        public TableStyle(String name) : base(name) {}

        public override StyleType StyleType => StyleType.Table;

        /// <summary>
        /// Exposes the live collection, so adding or removing conditional formats through it
        /// changes how rows and cells resolve right away.
        /// </summary>
        public TableStyleFormatCollection ConditionalFormats => this.conditionalFormats;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        protected override Style? BaseStyleCore
        {
            // Returns the stored TableStyle as the general Style type.
            get => this.baseStyle;
            set
            {
                // CheckBaseStyle runs before the cast; a non-null value that is not a TableStyle
                // would otherwise fail the cast with InvalidCastException.
                this.CheckBaseStyle(value);
                this.baseStyle = (TableStyle?)value;
            }
        }

        public TableFormat TableFormat
        {
            // Each read builds a new wrapper bound to this style; the wrapper reads and writes
            // through this style's IFlyweightProvider members, not a copy.
            get => new TableFormat(this);
            [param: AllowNull]
            set
            {
                // Null resets the data to an empty instance through the explicit Item setter,
                // which picks a shared empty object when a document is attached.
                if (value == null) {
                    ((IFlyweightProvider<TableFormatData>)this).Item = null;
                }
                else {
                    // The field is passed by reference so SetOwner can put the value's data into
                    // this style's own slot.
                    value.SetOwner(this, ref this.tableFormatData);
                }
            }
        }

        public TableRowFormat RowFormat
        {
            // Same pattern as TableFormat: a new wrapper per read, backed by tableRowFormatData.
            get => new TableRowFormat(this);
            [param: AllowNull]
            set
            {
                // Null clears the row data through the explicit Item setter.
                if (value == null) {
                    ((IFlyweightProvider<TableRowFormatData>)this).Item = null;
                }
                else {
                    // SetOwner gets the field by reference so it can place the new row data in it.
                    value.SetOwner(this, ref this.tableRowFormatData);
                }
            }
        }

        public TableCellFormat CellFormat
        {
            // Same wrapper pattern, backed by tableCellFormatData.
            get => new TableCellFormat(this);
            [param: AllowNull]
            set
            {
                // Null clears the cell data through the explicit Item setter.
                if (value == null) {
                    ((IFlyweightProvider<TableCellFormatData>)this).Item = null;
                }
                else {
                    // SetOwner gets the field by reference so it can place the new cell data in
                    // it.
                    value.SetOwner(this, ref this.tableCellFormatData);
                }
            }
        }

        public ParagraphFormat ParagraphFormat
        {
            // Same wrapper pattern, backed by paragraphFormatData.
            get => new ParagraphFormat(this);
            [param: AllowNull]
            set
            {
                // Null clears the paragraph data through the explicit Item setter.
                if (value == null) {
                    ((IFlyweightProvider<ParagraphFormatData>)this).Item = null;
                }
                else {
                    // SetOwner gets the field by reference so it can place the new paragraph data
                    // in it.
                    value.SetOwner(this, ref this.paragraphFormatData);
                }
            }
        }

        public CharacterFormat CharacterFormat
        {
            // Same wrapper pattern, backed by characterFormatData.
            get => new CharacterFormat(this);
            [param: AllowNull]
            set
            {
                // Null clears the character data through the explicit Item setter.
                if (value == null) {
                    ((IFlyweightProvider<CharacterFormatData>)this).Item = null;
                }
                else {
                    // SetOwner gets the field by reference so it can place the new character data
                    // in it.
                    value.SetOwner(this, ref this.characterFormatData);
                }
            }
        }

        public TableStyle? BaseStyle
        {
            // Reads the typed field directly, while the setter goes through BaseStyleCore so the
            // CheckBaseStyle validation always runs.
            get => this.baseStyle;
            set => this.BaseStyleCore = value;
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public override DocumentModel? Document
        {
            // The document is read from tableFormatData only; the setter keeps all five data
            // objects on the same document.
            get => this.tableFormatData?.Document;
            [param: DisallowNull]
            protected set
            {
                if (value == null) {
                    // A style cannot be detached by setting null; the document can only be set to
                    // a real instance.
                    throw new InvalidOperationException();
                }

                // Each data object gets the document before this style is registered in that
                // document's matching cache, so the cache sees an attached provider.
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

                // Conditional formats follow the style into the document too, so their own data
                // resolves against the same caches.
                foreach (var conditionalFormat in this.conditionalFormats) {
                    conditionalFormat.Document = value;
                }
            }
        }

        #region Explicit Interface Property Implementations

        /// <summary>
        /// Getter and setter are used by the TableFormat wrapper and by the public setter when it
        /// is given null.
        /// </summary>
        TableFormatData IFlyweightProvider<TableFormatData>.Item
        {
            get => this.tableFormatData;
            // Null becomes a fresh empty object when detached, or the document's shared empty
            // instance when attached, so the field is never null.
            set => this.tableFormatData = value ?? ((this.Document == null) ? new TableFormatData() : this.Document.FormatCache.EmptyTableFormatData);
        }

        /// <summary>
        /// Null while the style has no document, so flyweight sharing only works once the style is
        /// attached.
        /// </summary>
        FlyweightFactory<TableFormatData>? IFlyweightProvider<TableFormatData>.Factory => this.Document?.FormatCache.TableFormatDataCache;

        /// <summary>
        /// Plain resolution without a row or cell: this style's own table data, then the base
        /// style.
        /// </summary>
        bool IResolver<TableFormatData>.TryResolve<U>(Func<TableFormatData, U> resolverFunc, out U value) => this.TryResolveInternal(resolverFunc, out value);


        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get => this.tableRowFormatData;
            // Null becomes a fresh or shared empty row data object, so the field is never null.
            set => this.tableRowFormatData = value ?? ((this.Document == null) ? new TableRowFormatData() : this.Document.FormatCache.EmptyTableRowFormatData);
        }

        /// <summary>
        /// Null while the style has no document.
        /// </summary>
        FlyweightFactory<TableRowFormatData>? IFlyweightProvider<TableRowFormatData>.Factory => this.Document?.FormatCache.TableRowFormatDataCache;

        /// <summary>
        /// Plain resolution without conditional formats: own row data, then the base style.
        /// </summary>
        bool IResolver<TableRowFormatData>.TryResolve<U>(Func<TableRowFormatData, U> resolverFunc, out U value) => this.TryResolveInternal(resolverFunc, out value);


        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
        {
            get => this.tableCellFormatData;
            // Null becomes a fresh or shared empty cell data object, so the field is never null.
            set => this.tableCellFormatData = value ?? ((this.Document == null) ? new TableCellFormatData() : this.Document.FormatCache.EmptyTableCellFormatData);
        }

        /// <summary>
        /// Null while the style has no document.
        /// </summary>
        FlyweightFactory<TableCellFormatData>? IFlyweightProvider<TableCellFormatData>.Factory => this.Document?.FormatCache.TableCellFormatDataCache;

        /// <summary>
        /// Plain resolution without conditional formats: own cell data, then the base style.
        /// </summary>
        bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value) => this.TryResolveInternal(resolverFunc, out value);


        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get => this.paragraphFormatData;
            // Null becomes a fresh or shared empty paragraph data object, so the field is never
            // null.
            set => this.paragraphFormatData = value ?? ((this.Document == null) ? new ParagraphFormatData() : this.Document.FormatCache.EmptyParagraphFormatData);
        }

        /// <summary>
        /// Null while the style has no document.
        /// </summary>
        FlyweightFactory<ParagraphFormatData>? IFlyweightProvider<ParagraphFormatData>.Factory => this.Document?.FormatCache.ParagraphFormatDataCache;

        /// <summary>
        /// Plain resolution without conditional formats: own paragraph data, then the base style.
        /// </summary>
        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value) => this.TryResolveInternal(resolverFunc, out value);


        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get => this.characterFormatData;
            // Null becomes a fresh or shared empty character data object, so the field is never
            // null.
            set => this.characterFormatData = value ?? ((this.Document == null) ? new CharacterFormatData() : this.Document.FormatCache.EmptyCharacterFormatData);
        }

        /// <summary>
        /// Null while the style has no document.
        /// </summary>
        FlyweightFactory<CharacterFormatData>? IFlyweightProvider<CharacterFormatData>.Factory => this.Document?.FormatCache.CharacterFormatDataCache;

        /// <summary>
        /// Plain resolution without conditional formats: own character data, then the base style.
        /// </summary>
        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value) => this.TryResolveInternal(resolverFunc, out value);

        #endregion

        #region Internal Methods

        // WARNING: DO NOT USE DIRECTLY, use "CloneInstance" instead!
        internal override Style CreateCloneInstance()
        {
            // Only the name is passed to the constructor; OnCloneInstance carries the rest of the
            // state over to the new instance.
            var instance = new TableStyle(this.Name);
            this.OnCloneInstance(instance);
            return instance;
        }

        internal override Boolean StructurallyEquals(Style style)
        {
            // The shared Style comparison runs first, so the table-specific checks below only run
            // when it passes.
            if (!base.StructurallyEquals(style)) {
                return false;
            }

            // The cast assumes the argument is a TableStyle; any other Style type would throw
            // InvalidCastException here.
            var ts = (TableStyle)style;
            // Compares only this style's own data, not anything inherited from base styles.
            if (!this.tableFormatData.StructurallyEquals(ts.tableFormatData) ||
                !this.tableRowFormatData.StructurallyEquals(ts.tableRowFormatData) ||
                !this.tableCellFormatData.StructurallyEquals(ts.tableCellFormatData) ||
                !this.paragraphFormatData.StructurallyEquals(ts.paragraphFormatData) ||
                !this.characterFormatData.StructurallyEquals(ts.characterFormatData)) {
                return false;
            }

            // Every enum value is checked. A format type present in one style and missing from the
            // other makes the styles unequal, and formats present in both must match structurally.
            foreach (TableStyleFormatType formatType in Enum.GetValues(typeof(TableStyleFormatType))) {
                var hasFormat1 = this.ConditionalFormats.Contains(formatType);
                var hasFormat2 = ts.ConditionalFormats.Contains(formatType);
                if (hasFormat1 != hasFormat2 ||
                    hasFormat1 && hasFormat2 && !this.ConditionalFormats[formatType].StructurallyEquals(ts.ConditionalFormats[formatType])) {
                    return false;
                }
            }

            // Reached only when all five data objects and all conditional formats matched.
            return true;
        }

        internal override Boolean ResolvedEquals(Style style)
        {
            // A non-table style yields null, which makes ret false and returns without throwing.
            var ts = style as TableStyle;
            // Structural equality is required first; the ResolvedEquals calls then go through the
            // wrappers, which compare resolved values.
            var ret = ts != null &&
                      this.StructurallyEquals(style) &&
                      this.TableFormat.ResolvedEquals(ts.TableFormat) &&
                      this.RowFormat.ResolvedEquals(ts.RowFormat) &&
                      this.CellFormat.ResolvedEquals(ts.CellFormat) &&
                      this.ParagraphFormat.ResolvedEquals(ts.ParagraphFormat) &&
                      this.CharacterFormat.ResolvedEquals(ts.CharacterFormat);
            // Stops early so the conditional-format loop below never runs with a null ts.
            if (!ret) {
                return ret;
            }

            // For each format type, both styles must either lack it or both have it with
            // resolved-equal content.
            foreach (TableStyleFormatType formatType in Enum.GetValues(typeof(TableStyleFormatType)).Cast<TableStyleFormatType>()) {
                var areEqual1 = !this.ConditionalFormats.Contains(formatType) && !ts.ConditionalFormats.Contains(formatType);
                var areEqual2 = this.ConditionalFormats.Contains(formatType) && ts.ConditionalFormats.Contains(formatType) &&
                                this.ConditionalFormats[formatType].ResolvedEquals(ts.ConditionalFormats[formatType]);
                // The flag can only go from true to false, and the loop exits at the first
                // mismatch.
                ret &= areEqual1 || areEqual2;
                if (!ret) {
                    return ret;
                }
            }

            // Reached only when every format type matched.
            return ret;
        }
        #endregion

        #region Implementations

        /// <summary>
        /// The table-level lookup uses only the WholeTable conditional format, not banded or edge
        /// formats, before falling back to own and base data.
        /// </summary>
        bool ITableStyleFormatProvider<TableFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableFormatData, U> resolverFunc, out U value)
        {
            // The logic shouldn't be used for tables themselves, but IsApplied (validation of the table style) has to be checked some way.
            // It shouldn't be even used for resolver functions that doesn't support extended border properties, because these costs is doubled.
            if (this.ConditionalFormats.Contains(TableStyleFormatType.WholeTable) &&
                ((IResolver<TableFormatData>)this.ConditionalFormats[TableStyleFormatType.WholeTable]).TryResolve(resolverFunc, out value)) {
                return true;
            }

            // When WholeTable is absent or does not define the value, own data and then the base
            // style are tried.
            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        bool ITableStyleFormatProvider<TableRowFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            // Assumes the element is a TableRow; a cell would throw InvalidCastException here.
            var row = (TableRow)tableRowOrCell;
            // The first active format that defines the value wins, so enumeration order sets
            // precedence between overlapping formats.
            foreach (var format in this.GetActiveConditionalFormats(styleOptions, row)) {
                if (((IResolver<TableRowFormatData>)format).TryResolve(resolverFunc, out value)) {
                    return true;
                }
            }

            // No conditional format defined it: try own row data, then the base style.
            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        bool ITableStyleFormatProvider<TableCellFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableCellFormatData, U> resolverFunc, out U value)
        {
            // A SingleBorder? result is taken to mean a per-side border lookup, and the side is
            // read from the resolver delegate's target object.
            var isTableCellBorder = typeof(U) == typeof(SingleBorder?);
            var borderType = isTableCellBorder
                ? ((TableCellFormat.TableCellBorderResolver)resolverFunc.Target).BorderType
                : default;

            // The cell's Parent is its row, and the row's Parent is the table used for column
            // counts.
            var cell = (TableCell)tableRowOrCell;
            var table = cell.Parent.Parent;
            // One context is shared by the lazy enumeration and by CheckTableCellBorderType below,
            // so each border check sees only the flags set by formats enumerated so far.
            var context = new TableStyleFormatTypeContext();
            foreach (var format in this.GetActiveConditionalFormats(styleOptions, cell, context)) {
                // For border lookups, a conditional format's border applies only when this side
                // lies on the outer edge of the region that format covers; other lookups skip this
                // check.
                if (!isTableCellBorder || CheckTableCellBorderType(borderType, format.FormatType, cell, this.tableFormatData.RowBandSize, this.tableFormatData.ColumnBandSize, context)) {
                    if (((IResolver<TableCellFormatData>)format).TryResolve(resolverFunc, out value)) {
                        return true;
                    }
                }

                // Extra case for the right border in banded rows: when the cell is not in the last
                // column, the format's border at index 5 of its Borders array is used, or default
                // when the array is empty. Example: in a 4-column table, a cell at column 1 with
                // span 1 gives 2 < 4, so this lookup runs.
                if (isTableCellBorder && borderType == SingleBorderType.Right) {
                    if ((format.FormatType == TableStyleFormatType.OddBandedRows || format.FormatType == TableStyleFormatType.EvenBandedRows) &&
                        cell.ColumnIndex + cell.ColumnSpan < table.ColumnCount &&
                        ((IResolver<TableCellFormatData>)format).TryResolve(data => data.Borders.Length == 0 ? default! : (U)(object)data.Borders[5], out value)) {
                        return true;
                    }
                }
            }

            // For top, bottom, left and right borders, this style's own cell data is skipped and
            // only the base style is asked. Diagonal borders and all non-border lookups still read
            // own data first.
            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value, isTableCellBorder && borderType != SingleBorderType.DiagonalDown && borderType != SingleBorderType.DiagonalUp);
        }

        bool ITableStyleFormatProvider<ParagraphFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            // Assumes the element is a TableCell; paragraph formatting is resolved per cell.
            var cell = (TableCell)tableRowOrCell;
            // The first active format that defines the value wins.
            foreach (var format in this.GetActiveConditionalFormats(styleOptions, cell)) {
                if (((IResolver<ParagraphFormatData>)format).TryResolve(resolverFunc, out value)) {
                    return true;
                }
            }

            // Falls back to own paragraph data, then the base style.
            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        bool ITableStyleFormatProvider<CharacterFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            // Assumes the element is a TableCell; character formatting is resolved per cell.
            var cell = (TableCell)tableRowOrCell;
            // The first active format that defines the value wins.
            foreach (var format in this.GetActiveConditionalFormats(styleOptions, cell)) {
                if (((IResolver<CharacterFormatData>)format).TryResolve(resolverFunc, out value)) {
                    return true;
                }
            }

            // Falls back to own character data, then the base style.
            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        /// <summary>
        /// The double casts through object compile for any T. At runtime T must be one of the five
        /// data types this class implements, or the cast throws InvalidCastException.
        /// </summary>
        private Boolean TryResolveInternal<T, U>(TableStyleOptions options, Element element, Func<T, U> resolverFunc, out U value, Boolean resolveFromBaseOnly = false) where T : FormatData<T>
        {
            // With resolveFromBaseOnly set, this style's own data is skipped entirely and the
            // lookup goes straight to the base style.
            if (!resolveFromBaseOnly && ((IFormatProvider<T>)(object)this).Item.TryResolve(resolverFunc, out value)) {
                return true;
            }

            // The end of the base chain: value is set to default and false is returned.
            if (this.BaseStyle == null) {
                value = default!;
                return false;
            }

            // The base style is asked through the same row/cell-aware interface, so its
            // conditional formats are also evaluated for the element.
            return ((ITableStyleFormatProvider<T>)(object)this.BaseStyle).TryResolve(options, element, resolverFunc, out value);
        }
        #endregion

        #region Active Formats

        /// <summary>
        /// Public entry for rows, with a fresh context so no flags leak between lookups.
        /// </summary>
        internal IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableRow row) => this.GetActiveConditionalFormats(styleOptions, row, new TableStyleFormatTypeContext());

        /// <summary>
        /// Public entry for cells, with a fresh context; the cell-border path instead passes its
        /// own context so it can reuse the flags.
        /// </summary>
        internal IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableCell cell) => this.GetActiveConditionalFormats(styleOptions, cell, new TableStyleFormatTypeContext());

        /// <summary>
        /// Lazy: formats are tested only as the caller enumerates, so stopping early also stops
        /// context updates.
        /// </summary>
        private IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableRow row, TableStyleFormatTypeContext context)
        {
            // This has side effects (it changes some context values).
            foreach (var format in this.conditionalFormats.GetTableStyleFormats(styleOptions)) {
                // Uses this style's own RowBandSize, not one from the base style.
                if (CheckTableStyleFormatType(format.FormatType, row, this.tableFormatData.RowBandSize, context)) {
                    yield return format;
                }
            }
        }

        /// <summary>
        /// Lazy, like the row overload; the context is updated as each format is tested.
        /// </summary>
        private IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableCell cell, TableStyleFormatTypeContext context)
        {
            // This has side effects (it changes some context values).
            foreach (var format in this.conditionalFormats.GetTableStyleFormats(styleOptions)) {
                // Uses this style's own row and column band sizes.
                if (CheckTableStyleFormatType(format.FormatType, cell, this.tableFormatData.RowBandSize, this.tableFormatData.ColumnBandSize, context)) {
                    yield return format;
                }
            }
        }

        private static Boolean CheckTableStyleFormatType(TableStyleFormatType formatType, TableRow row, Int32 rowBandSize, TableStyleFormatTypeContext context)
        {
            // A row's Parent is its table, used here for RowCount.
            var table = row.Parent;
            var rowIndex = row.Index;
            // If a FirstRow format was already tested in this enumeration, the header row is left
            // out of the banding count, so banding restarts at the row below it.
            if (context.FirstRow && rowIndex > 0) {
                rowIndex--;
            }

            // As in the cell overload, a RowBandSize of 0 gives -1, so only EvenBandedRows can
            // match. Example: RowBandSize 1 with a header gives row 1 band 0 (odd) and row 2
            // band 1 (even).
            var rowBandNumber = rowBandSize > 0 ? rowIndex / rowBandSize : -1;
            // Column and cell-specific format types cannot apply to a whole row, so only
            // WholeTable, banded rows and first/last row can match.
            switch (formatType) {
                case TableStyleFormatType.WholeTable:
                    return true;

                case TableStyleFormatType.OddBandedColumns:
                case TableStyleFormatType.EvenBandedColumns:
                    return false;

                case TableStyleFormatType.OddBandedRows:
                    // The header row is excluded from banding only once a FirstRow format has been
                    // tested; before that, row 0 can still count as an odd band.
                    if (row.Index == 0 && context.FirstRow) {
                        return false;
                    }

                    // The last row is likewise excluded only once a LastRow format has been
                    // tested.
                    if (row.Index == (table.RowCount - 1) && context.LastRow) {
                        return false;
                    }

                    // Bands count from 0, so band 0 is the first, odd band. Example: RowBandSize 2
                    // with no header gives rows 0-1 band 0 (odd) and rows 2-3 band 1 (even).
                    return rowBandNumber % 2 == 0;

                case TableStyleFormatType.EvenBandedRows:
                    if (row.Index == 0 && context.FirstRow) {
                        return false;
                    }

                    if (row.Index == (table.RowCount - 1) && context.LastRow) {
                        return false;
                    }

                    // Because C# keeps the sign of the left operand, -1 % 2 is -1, which differs
                    // from 0, so a zero band size makes this branch true.
                    return rowBandNumber % 2 != 0;

                case TableStyleFormatType.FirstRow:
                    // The flag is set before the index check, so banding skips the header whenever
                    // the style has a FirstRow format, even when this row is not row 0.
                    context.FirstRow = true;
                    return row.Index == 0;

                case TableStyleFormatType.LastRow:
                    // Set regardless of the match, so later banded checks leave out the last row.
                    context.LastRow = true;
                    return row.Index == (table.RowCount - 1);

                case TableStyleFormatType.FirstColumn:
                case TableStyleFormatType.LastColumn:
                case TableStyleFormatType.TopLeftCell:
                case TableStyleFormatType.TopRightCell:
                case TableStyleFormatType.BottomLeftCell:
                case TableStyleFormatType.BottomRightCell:
                    return false;

                default:
                    return false;
            }
        }

        private static Boolean CheckTableStyleFormatType(TableStyleFormatType formatType, TableCell cell, Int32 rowBandSize, Int32 columnBandSize, TableStyleFormatTypeContext context)
        {
            // The cell's Parent is its row, and the row's Parent is the table.
            var table = cell.Parent.Parent;
            var rowIndex = cell.RowIndex;
            // The same header adjustment as the row overload, applied to the cell's row index.
            if (context.FirstRow && rowIndex > 0) {
                rowIndex--;
            }

            var rowBandNumber = rowBandSize > 0 ? rowIndex / rowBandSize : -1;
            // Column banding is shifted the same way once a FirstColumn format has been tested.
            var columnIndex = cell.ColumnIndex;
            if (context.FirstColumn && columnIndex > 0) {
                columnIndex--;
            }

            // Example: ColumnBandSize 1 after a FirstColumn format gives column 1 band 0 (odd) and
            // column 2 band 1 (even). A zero size gives -1, which only EvenBandedColumns matches.
            var columnBandNumber = columnBandSize > 0 ? columnIndex / columnBandSize : -1;
            // Copied before the switch; the flags only change in the FirstColumn and LastColumn
            // branches, which do not read these copies.
            var firstColumn = context.FirstColumn;
            var lastColumn = context.LastColumn;
            switch (formatType) {
                case TableStyleFormatType.WholeTable:
                    return true;

                case TableStyleFormatType.OddBandedColumns:
                    // The first column is excluded from column banding only after a FirstColumn
                    // format has been tested.
                    if (cell.ColumnIndex == 0 && firstColumn) {
                        return false;
                    }

                    // A cell is in the last column when its span reaches the table edge. Example:
                    // in a 5-column table, a cell at column 3 spanning 2 gives 3 + 2 = 5.
                    if ((cell.ColumnIndex + cell.ColumnSpan) == table.ColumnCount && lastColumn) {
                        return false;
                    }

                    // Band 0 counts as odd, as with rows.
                    return columnBandNumber % 2 == 0;

                case TableStyleFormatType.EvenBandedColumns:
                    if (cell.ColumnIndex == 0 && firstColumn) {
                        return false;
                    }

                    // The same last-column exclusion applies to even bands.
                    if ((cell.ColumnIndex + cell.ColumnSpan) == table.ColumnCount && lastColumn) {
                        return false;
                    }

                    // True for -1 as well, so a zero column band size makes every remaining cell
                    // match here.
                    return columnBandNumber % 2 != 0;

                case TableStyleFormatType.OddBandedRows:
                    // Header and total rows are left out of row banding only once their formats
                    // have been tested.
                    if (cell.RowIndex == 0 && context.FirstRow) {
                        return false;
                    }

                    if (cell.RowIndex == (table.RowCount - 1) && context.LastRow) {
                        return false;
                    }

                    // Same band numbering as the row overload, based on the cell's row index.
                    return rowBandNumber % 2 == 0;

                case TableStyleFormatType.EvenBandedRows:
                    if (cell.RowIndex == 0 && context.FirstRow) {
                        return false;
                    }

                    if (cell.RowIndex == (table.RowCount - 1) && context.LastRow) {
                        return false;
                    }

                    // True for -1, so a zero row band size sends every remaining cell to
                    // EvenBandedRows.
                    return rowBandNumber % 2 != 0;

                case TableStyleFormatType.FirstRow:
                    // The flag is set even when this cell is not in row 0, which shifts banding
                    // for all later checks in this lookup.
                    context.FirstRow = true;
                    return cell.RowIndex == 0;

                case TableStyleFormatType.LastRow:
                    // A cell is in the last row when its RowIndex equals RowCount - 1; RowSpan is
                    // not taken into account here.
                    context.LastRow = true;
                    return cell.RowIndex == (table.RowCount - 1);

                case TableStyleFormatType.FirstColumn:
                    // The flag is set even when the cell is not in column 0.
                    context.FirstColumn = true;
                    return cell.ColumnIndex == 0;

                case TableStyleFormatType.LastColumn:
                    context.LastColumn = true;
                    // Uses the span, so a merged cell that reaches the right edge counts as last
                    // column.
                    return (cell.ColumnIndex + cell.ColumnSpan) == table.ColumnCount;

                case TableStyleFormatType.TopLeftCell:
                    // The corner checks do not read or change the context flags.
                    return cell.RowIndex == 0 && cell.ColumnIndex == 0;

                case TableStyleFormatType.TopRightCell:
                    // The top row combined with the span-aware last-column test.
                    return cell.RowIndex == 0 && (cell.ColumnIndex + cell.ColumnSpan) == table.ColumnCount;

                case TableStyleFormatType.BottomLeftCell:
                    // The last row (by RowIndex) combined with column 0.
                    return cell.RowIndex == (table.RowCount - 1) && cell.ColumnIndex == 0;

                case TableStyleFormatType.BottomRightCell:
                    // The last row combined with the span-aware last-column test.
                    return cell.RowIndex == (table.RowCount - 1) && (cell.ColumnIndex + cell.ColumnSpan) == table.ColumnCount;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Decides whether a format's border on one side of the cell applies, meaning the side lies
        /// on the outer edge of the region that format covers, such as the edge of a band or the
        /// outline of the header row.
        /// </summary>
        private static Boolean CheckTableCellBorderType(SingleBorderType borderType, TableStyleFormatType formatType, TableCell cell, Int32 rowBandSize, Int32 columnBandSize, TableStyleFormatTypeContext context)
        {
            var table = cell.Parent.Parent;
            var rowIndex = cell.RowIndex;
            if (context.FirstRow && rowIndex > 0) {
                rowIndex--;
            }

            // Unlike the format checks, this takes the remainder, which gives the position inside
            // a band. Example: RowBandSize 3 and an adjusted row index of 4 gives position 1, the
            // middle row, so neither top nor bottom applies.
            var rowBandNumber = rowBandSize > 0 ? rowIndex % rowBandSize : -1;
            var columnIndex = cell.ColumnIndex;
            if (context.FirstColumn && columnIndex > 0) {
                columnIndex--;
            }

            // Position of the adjusted column inside its column band; -1 when the band size is 0.
            var columnBandNumber = columnBandSize > 0 ? columnIndex % columnBandSize : -1;
            switch (formatType) {
                case TableStyleFormatType.WholeTable:
                    // WholeTable borders never come from the conditional format in the cell
                    // lookup; they are left to later fallback steps.
                    return false;

                case TableStyleFormatType.OddBandedColumns:
                case TableStyleFormatType.EvenBandedColumns:
                    switch (borderType) {
                        case SingleBorderType.Top:
                            // Column bands take the top and bottom borders only at the table's
                            // edges, and the left and right borders at the first and last column
                            // of each band.
                            return cell.RowIndex == 0;
                        case SingleBorderType.Left:
                            return columnBandNumber == 0;
                        case SingleBorderType.Bottom:
                            return cell.RowIndex + cell.RowSpan == table.RowCount;
                        case SingleBorderType.Right:
                            // Example: ColumnBandSize 2 with position 1 gives a right border. With
                            // a band size of 0, -1 equals 0 - 1, so this is true.
                            return columnBandNumber == columnBandSize - 1;
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                        default:
                            return false;
                    }

                case TableStyleFormatType.OddBandedRows:
                case TableStyleFormatType.EvenBandedRows:
                    switch (borderType) {
                        case SingleBorderType.Top:
                            // Row bands take the top and bottom borders at the edges of each band,
                            // and the left and right borders only at the table's outer columns.
                            return rowBandNumber == 0;
                        case SingleBorderType.Left:
                            return cell.ColumnIndex == 0;
                        case SingleBorderType.Bottom:
                            // With a row band size of 0, both sides are -1, so the bottom border
                            // applies to every cell.
                            return rowBandNumber == rowBandSize - 1;
                        case SingleBorderType.Right:
                            return cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount;
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                        default:
                            return false;
                    }

                case TableStyleFormatType.FirstRow:
                case TableStyleFormatType.LastRow:
                    switch (borderType) {
                        case SingleBorderType.Left:
                            // First/last row formats draw their top and bottom borders on every
                            // cell of that row, but left and right only at the table's outer
                            // columns.
                            return cell.ColumnIndex == 0;
                        case SingleBorderType.Right:
                            return cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount;
                        case SingleBorderType.Top:
                        case SingleBorderType.Bottom:
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                        default:
                            return false;
                    }

                case TableStyleFormatType.FirstColumn:
                case TableStyleFormatType.LastColumn:
                    switch (borderType) {
                        case SingleBorderType.Top:
                            // First/last column formats draw left and right on every cell, but top
                            // and bottom only at the table's first and last rows.
                            return cell.RowIndex == 0;
                        case SingleBorderType.Bottom:
                            return cell.RowIndex + cell.RowSpan == table.RowCount;
                        case SingleBorderType.Left:
                        case SingleBorderType.Right:
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                        default:
                            return false;
                    }

                case TableStyleFormatType.TopLeftCell:
                case TableStyleFormatType.TopRightCell:
                case TableStyleFormatType.BottomLeftCell:
                case TableStyleFormatType.BottomRightCell:
                    // A corner format covers a single cell, so each of its borders is on the outer
                    // edge.
                    return true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Created fresh for each lookup and changed while the active formats are enumerated. Each
        /// flag is set once a format of that type has been tested, matched or not, and it shifts or
        /// excludes banding for the formats tested after it.
        /// </summary>
        private sealed class TableStyleFormatTypeContext
        {
            public Boolean FirstRow { get; set; }
            public Boolean LastRow { get; set; }
            public Boolean FirstColumn { get; set; }
            public Boolean LastColumn { get; set; }
        }
        #endregion
    }
}
