/*
 * Defines a table style that holds five kinds of format data (table, row, cell, paragraph and
 * character), a collection of conditional formats for table regions, and an optional base style of
 * the same kind. A lookup for any property goes through the TryResolve overload for its data kind.
 * That overload first asks the conditional formats that apply to the given row or cell, in the
 * order the collection yields them, then the style's own data, and then the base style, which
 * repeats the same steps. The CheckTableStyleFormatType methods decide lazily which conditional
 * formats apply, and they share a small context object so that first/last row and column formats
 * seen earlier shift the banding of later ones. Cell borders take a narrower path that also asks
 * whether the requested edge lies on the outer side of each format's region.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace RalsaLin.Office.Document.Tables
{
    using StyleImplementation;
    using Utilities.Flyweight;

    /// <summary>
    /// Represents a style that defines text and table formatting.
    /// </summary>
    public sealed class TableStyle : Style,
        ITableStyleFormatProvider<TableFormatData>,
        ITableStyleFormatProvider<TableRowFormatData>,
        ITableStyleFormatProvider<TableCellFormatData>,
        ITableStyleFormatProvider<ParagraphFormatData>,
        ITableStyleFormatProvider<CharacterFormatData>
    {
        #region Fields

        /// <summary>
        /// Typed as TableStyle so BaseStyle needs no cast; it is written only through the
        /// BaseStyleCore setter, which runs CheckBaseStyle first.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableStyle baseStyle;

        /// <summary>
        /// Each data field starts as a new private instance. The explicit Item setters and the
        /// format property setters can replace it, and the Document setter registers this style
        /// with the matching cache for each kind.
        /// </summary>
        private TableFormatData tableFormatData = new TableFormatData();
        private TableRowFormatData tableRowFormatData = new TableRowFormatData();
        private TableCellFormatData tableCellFormatData = new TableCellFormatData();
        private ParagraphFormatData paragraphFormatData = new ParagraphFormatData();
        private CharacterFormatData characterFormatData = new CharacterFormatData();

        /// <summary>
        /// Readonly, so the collection object lives as long as the style; the Document setter
        /// passes the document on to each format in it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TableStyleFormatCollection conditionalFormats = new TableStyleFormatCollection();

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TableStyle"/> class.
        /// </summary>
        /// <param name="name">The name of the <see cref="TableStyle"/>.</param>
        public TableStyle(string name)
            : base(name)
        {
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the <see cref="StyleType"/> of <see cref="TableStyle"/>. Always returns <see cref="StyleType.Table"/>.
        /// </summary>
        public override StyleType StyleType { get { return StyleType.Table; } }

        /// <summary>
        /// Gets a reference of the <see cref="TableStyleFormatCollection"/> object, which contains conditional formatting for selected table regions.
        /// </summary>
        public TableStyleFormatCollection ConditionalFormats
        {
            get { return conditionalFormats; }
        }

        /// <summary>
        /// Gets or sets the attributes of entire tables.
        /// </summary>
        public TableFormat TableFormat
        {
            // Returns a new wrapper bound to this style on every call, so two reads give distinct
            // wrapper objects.
            get { return new TableFormat(this); }
            [param: AllowNull]
            set
            {
                // Null resets the table data to an empty value through the explicit Item setter.
                // Otherwise the field is passed by reference to the wrapper's SetOwner, which can
                // therefore write it directly.
                if (value == null)
                    ((IFlyweightProvider<TableFormatData>)this).Item = null;
                else
                    value.SetOwner(this, ref tableFormatData);
            }
        }

        /// <summary>
        /// Gets or sets the default row properties of the table.
        /// </summary>
        public TableRowFormat RowFormat
        {
            get { return new TableRowFormat(this); }
            [param: AllowNull]
            set
            {
                // Same null reset and by-reference hand-off as TableFormat, applied to the row
                // data field.
                if (value == null)
                    ((IFlyweightProvider<TableRowFormatData>)this).Item = null;
                else
                    value.SetOwner(this, ref tableRowFormatData);
            }
        }

        /// <summary>
        /// Gets or sets the default cell properties of the table.
        /// </summary>
        public TableCellFormat CellFormat
        {
            get { return new TableCellFormat(this); }
            [param: AllowNull]
            set
            {
                if (value == null)
                    ((IFlyweightProvider<TableCellFormatData>)this).Item = null;
                else
                    value.SetOwner(this, ref tableCellFormatData);
            }
        }

        /// <summary>
        /// Gets or sets the default paragraph properties.
        /// </summary>
        public ParagraphFormat ParagraphFormat
        {
            get { return new ParagraphFormat(this); }
            [param: AllowNull]
            set
            {
                if (value == null)
                    ((IFlyweightProvider<ParagraphFormatData>)this).Item = null;
                else
                    value.SetOwner(this, ref paragraphFormatData);
            }
        }

        /// <summary>
        /// Gets or sets the default character properties.
        /// </summary>
        public CharacterFormat CharacterFormat
        {
            get { return new CharacterFormat(this); }
            [param: AllowNull]
            set
            {
                if (value == null)
                    ((IFlyweightProvider<CharacterFormatData>)this).Item = null;
                else
                    value.SetOwner(this, ref characterFormatData);
            }
        }

        #endregion

        #region Inherited properties

        /// <summary>
        /// Gets the <see cref="TableStyle"/> which the current style is based on, or null if no base style is defined.
        /// </summary>
        public TableStyle BaseStyle
        {
            // Returns the typed field; the setter goes through BaseStyleCore so the same check
            // runs whether the base style is set here or through the Style base class.
            get { return baseStyle; }
            set { BaseStyleCore = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Style BaseStyleCore
        {
            get { return baseStyle; }
            set
            {
                // The check runs before the cast and the assignment; the cast throws
                // InvalidCastException for any non-null value that is not a TableStyle.
                CheckBaseStyle(value);
                baseStyle = (TableStyle)value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            // Read from the table data alone, which the setter updates first; returns null while
            // that data has no document.
            get { return tableFormatData?.Document; }
            [param: DisallowNull]
            protected set
            {
                // Null is rejected before any data object is changed, so a failed call leaves
                // every field as it was.
                if (value == null)
                    throw new InvalidOperationException();

                // For each of the five kinds, the data's Document is set first and then this style
                // is added to the matching document cache, which is the same cache the Factory
                // getters below return.
                tableFormatData.Document = value;
                value.FormatCache.TableFormatDataCache.AddItem(this);

                tableRowFormatData.Document = value;
                value.FormatCache.TableRowFormatDataCache.AddItem(this);

                tableCellFormatData.Document = value;
                value.FormatCache.TableCellFormatDataCache.AddItem(this);

                paragraphFormatData.Document = value;
                value.FormatCache.ParagraphFormatDataCache.AddItem(this);

                characterFormatData.Document = value;
                value.FormatCache.CharacterFormatDataCache.AddItem(this);

                // Passes the document on to each conditional format in the collection.
                foreach (TableStyleFormat item in conditionalFormats)
                    item.Document = value;
            }
        }

        #endregion

        #region ITableStyleFormatProvider<TableFormatData> Members

        /// <summary>
        /// Explicit flyweight slot for table data. Assigning null stores an empty value instead: a
        /// new object while no document is set, otherwise the document cache's shared empty
        /// instance. This setter therefore never leaves the field null.
        /// </summary>
        TableFormatData IFlyweightProvider<TableFormatData>.Item
        {
            get { return tableFormatData; }
            set { tableFormatData = value ?? (Document == null ? new TableFormatData() : Document.FormatCache.EmptyTableFormatData); }
        }

        /// <summary>
        /// Null until a document is assigned, because the cache is reached through the document.
        /// </summary>
        FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory
        {
            get { return Document?.FormatCache.TableFormatDataCache; }
        }

        /// <summary>
        /// Passes no table options or element, unlike the ITableStyleFormatProvider overloads
        /// further down.
        /// </summary>
        bool IResolver<TableFormatData>.TryResolve<U>(Func<TableFormatData, U> resolverFunc, out U value)
        {
            return this.TryResolveInternal(resolverFunc, out value);
        }

        #endregion

        #region ITableStyleFormatProvider<TableRowFormatData> Members

        /// <summary>
        /// This region and the three after it repeat the table-data pattern, each for its own data
        /// kind and document cache.
        /// </summary>
        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get { return tableRowFormatData; }
            set { tableRowFormatData = value ?? (Document == null ? new TableRowFormatData() : Document.FormatCache.EmptyTableRowFormatData); }
        }

        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory
        {
            get { return Document?.FormatCache.TableRowFormatDataCache; }
        }

        bool IResolver<TableRowFormatData>.TryResolve<U>(Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            return this.TryResolveInternal(resolverFunc, out value);
        }

        #endregion

        #region ITableStyleFormatProvider<TableCellFormatData> Members

        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
        {
            get { return tableCellFormatData; }
            set { tableCellFormatData = value ?? (Document == null ? new TableCellFormatData() : Document.FormatCache.EmptyTableCellFormatData); }
        }

        FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory
        {
            get { return Document?.FormatCache.TableCellFormatDataCache; }
        }

        bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value)
        {
            return this.TryResolveInternal(resolverFunc, out value);
        }

        #endregion

        #region ITableStyleFormatProvider<ParagraphFormatData> Members

        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get { return paragraphFormatData; }
            set { paragraphFormatData = value ?? (Document == null ? new ParagraphFormatData() : Document.FormatCache.EmptyParagraphFormatData); }
        }

        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get { return Document?.FormatCache.ParagraphFormatDataCache; }
        }

        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            return this.TryResolveInternal(resolverFunc, out value);
        }

        #endregion

        #region ITableStyleFormatProvider<CharacterFormatData> Members

        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get { return characterFormatData; }
            set { characterFormatData = value ?? (Document == null ? new CharacterFormatData() : Document.FormatCache.EmptyCharacterFormatData); }
        }

        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get { return Document?.FormatCache.CharacterFormatDataCache; }
        }

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            return this.TryResolveInternal(resolverFunc, out value);
        }

        #endregion

        #region Methods

        internal override Style CreateCloneInstance()
        {
            // Creates a style with the same name and passes it to OnCloneInstance before returning
            // it.
            TableStyle style = new TableStyle(Name);
            OnCloneInstance(style);

            return style;
        }

        internal override bool StructurallyEquals(Style style)
        {
            // The base comparison runs first; the cast below throws InvalidCastException if style
            // is not a TableStyle.
            if (!base.StructurallyEquals(style))
                return false;

            TableStyle other = (TableStyle)style;
            // The five data objects are compared with their own StructurallyEquals, and any
            // difference ends the comparison.
            if (!tableFormatData.StructurallyEquals(other.tableFormatData) ||
                !tableRowFormatData.StructurallyEquals(other.tableRowFormatData) ||
                !tableCellFormatData.StructurallyEquals(other.tableCellFormatData) ||
                !paragraphFormatData.StructurallyEquals(other.paragraphFormatData) ||
                !characterFormatData.StructurallyEquals(other.characterFormatData))
            {
                return false;
            }

            // Get only defined conditional formattings
            for (int n = 0; n < 13; n++)
            {
                // Each integer from 0 to 12 is cast to a format type. A type defined on one side
                // only, or defined on both sides with structurally different content, makes the
                // styles unequal.
                var element = (TableStyleFormatType)n;

                bool element1Defined = ConditionalFormats.Contains(element);
                bool element2Defined = other.ConditionalFormats.Contains(element);

                if ((element1Defined != element2Defined) || (element1Defined && element2Defined && !ConditionalFormats[element].StructurallyEquals(other.ConditionalFormats[element])))
                    return false;
            }

            return true;
        }

        internal override bool ResolvedEquals(Style style)
        {
            // Because of the as-cast, an argument that is not a TableStyle yields false here
            // instead of reaching StructurallyEquals.
            TableStyle other = style as TableStyle;
            // Structural equality is required first, and then each of the five format wrappers is
            // compared with ResolvedEquals.
            bool result = other != null && StructurallyEquals(style) && TableFormat.ResolvedEquals(other.TableFormat) && RowFormat.ResolvedEquals(other.RowFormat) && CellFormat.ResolvedEquals(other.CellFormat) &&
                ParagraphFormat.ResolvedEquals(other.ParagraphFormat) && CharacterFormat.ResolvedEquals(other.CharacterFormat);

            if (!result)
                return result;

            // Get only defined conditional formattings
            var formatTypes = (from format in Enum.GetValues(typeof(TableStyleFormatType)).Cast<TableStyleFormatType>() select format);

            // Every value of TableStyleFormatType is checked. A value passes when neither side
            // defines it, or when both do and their formats are resolved-equal; the first failure
            // returns false.
            foreach (var format in formatTypes)
            {
                bool bothNotDefined = !ConditionalFormats.Contains(format) && !other.ConditionalFormats.Contains(format);
                bool bothDefined = ConditionalFormats.Contains(format) && other.ConditionalFormats.Contains(format) && ConditionalFormats[format].ResolvedEquals(other.ConditionalFormats[format]);

                result &= bothNotDefined || bothDefined;

                if (!result)
                    return result;
            }

            return result;
        }

        bool ITableStyleFormatProvider<TableFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableFormatData, U> resolverFunc, out U value)
        {
            // Table-level lookups ask only the WholeTable conditional format, without calling
            // GetActiveConditionalFormats, and then fall back to the style's own data and the base
            // style.
            if (ConditionalFormats.Contains(TableStyleFormatType.WholeTable) && ((IResolver<TableFormatData>)ConditionalFormats[TableStyleFormatType.WholeTable]).TryResolve(resolverFunc, out value))
                return true;

            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        bool ITableStyleFormatProvider<TableRowFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            // The element must be a TableRow; any other Element makes the cast throw.
            TableRow row = (TableRow)tableRowOrCell;
            // Conditional formats are tried in the order GetActiveConditionalFormats yields them,
            // and the first one that resolves the value wins.
            foreach (TableStyleFormat conditionalFormat in GetActiveConditionalFormats(styleOptions, row))
            {
                if (((IResolver<TableRowFormatData>)conditionalFormat).TryResolve(resolverFunc, out value))
                    return true;
            }

            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        bool ITableStyleFormatProvider<TableCellFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableCellFormatData, U> resolverFunc, out U value)
        {
            // Border lookups are recognised by their result type. A resolver returning
            // SingleBorder? is cast to TableCellBorderResolver, whose BorderType gives the edge
            // being asked for.
            bool bordersOnly = typeof(U) == typeof(SingleBorder?);
            var borderType = bordersOnly ? ((TableCellFormat.TableCellBorderResolver)resolverFunc.Target).BorderType : default;
            var cell = (TableCell)tableRowOrCell;
            // A cell's Parent.Parent is its table, which is used below for the column count.
            var table = cell.Parent.Parent;

            // One context object is shared by the active-format filter and the border check.
            // Because the filter is lazy, each border check sees the flags set by the formats
            // enumerated up to and including the current one.
            var context = new TableStyleFormatTypeContext();
            foreach (TableStyleFormat conditionalFormat in GetActiveConditionalFormats(styleOptions, cell, context))
            {
                // For non-border values every active format is tried. For borders, a format is
                // tried only when CheckTableCellBorderType reports that the requested edge of this
                // cell lies on the outer side of that format's region.
                if (!bordersOnly || CheckTableCellBorderType(borderType, conditionalFormat.FormatType, cell, tableFormatData.RowBandSize, tableFormatData.ColumnBandSize, context))
                {
                    if (((IResolver<TableCellFormatData>)conditionalFormat).TryResolve(resolverFunc, out value))
                        return true;
                }

                // Extra step for right borders in row bands. A cell that does not reach the
                // table's last column fails the check above, so its right border is taken from
                // element 5 of the band format's Borders, but only if that array is non-empty.
                if (bordersOnly && borderType == SingleBorderType.Right)
                {
                    if (conditionalFormat.FormatType == TableStyleFormatType.OddBandedRows || conditionalFormat.FormatType == TableStyleFormatType.EvenBandedRows)
                    {
                        if (cell.ColumnIndex + cell.ColumnSpan < table.ColumnCount && ((IResolver<TableCellFormatData>)conditionalFormat).TryResolve(data => data.Borders.Length > 0 ? (U)(object)data.Borders[5] : (U)(object)null, out value))
                            return true;
                    }
                }
            }

            // Border edges other than the two diagonals skip the style's own cell data and go
            // straight to the base style. Diagonals and all non-border values check the own data
            // first.
            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value,
                bordersOnly &&
                borderType != SingleBorderType.DiagonalDown &&
                borderType != SingleBorderType.DiagonalUp);
        }

        bool ITableStyleFormatProvider<ParagraphFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            // Paragraph lookups need a TableCell; passing a row makes the cast throw.
            TableCell cell = (TableCell)tableRowOrCell;
            foreach (TableStyleFormat conditionalFormat in GetActiveConditionalFormats(styleOptions, cell))
            {
                if (((IResolver<ParagraphFormatData>)conditionalFormat).TryResolve(resolverFunc, out value))
                    return true;
            }

            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        bool ITableStyleFormatProvider<CharacterFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            // Same as the paragraph lookup: the element must be a TableCell, and active formats
            // are tried before the own data and the base style.
            TableCell cell = (TableCell)tableRowOrCell;
            foreach (TableStyleFormat conditionalFormat in GetActiveConditionalFormats(styleOptions, cell))
            {
                if (((IResolver<CharacterFormatData>)conditionalFormat).TryResolve(resolverFunc, out value))
                    return true;
            }

            return this.TryResolveInternal(styleOptions, tableRowOrCell, resolverFunc, out value);
        }

        /// <summary>
        /// Shared fallback for all five kinds. It checks the own data through the IFormatProvider
        /// Item unless resolveFromBaseOnly is set, and then calls the base style's full TryResolve
        /// with the same options and element, so the base style's conditional formats also get a
        /// chance. It returns false with default(U) when there is no base style.
        /// </summary>
        private bool TryResolveInternal<T, U>(TableStyleOptions options, Element element, Func<T, U> resolverFunc, out U value, bool resolveFromBaseOnly = false) where T : FormatData<T>
        {
            if (!resolveFromBaseOnly && ((IFormatProvider<T>)this).Item.TryResolve(resolverFunc, out value))
                return true;

            if (BaseStyle == null)
            {
                value = default(U);
                return false;
            }

            return ((ITableStyleFormatProvider<T>)BaseStyle).TryResolve(options, element, resolverFunc, out value);
        }

        /// <summary>
        /// Each internal overload starts from a new context, so flags set in one lookup never carry
        /// over into another.
        /// </summary>
        internal IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableRow row)
        {
            return GetActiveConditionalFormats(styleOptions, row, new TableStyleFormatTypeContext());
        }

        internal IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableCell cell)
        {
            return GetActiveConditionalFormats(styleOptions, cell, new TableStyleFormatTypeContext());
        }

        /// <summary>
        /// Lazy filter: the check runs, and the context flags change, only as the caller
        /// enumerates. Band sizes come from this style's own table data, not from the base style's.
        /// </summary>
        private IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableRow row, TableStyleFormatTypeContext context)
        {
            foreach (var conditionalFormat in conditionalFormats.GetTableStyleFormats(styleOptions))
            {
                if (CheckTableStyleFormatType(conditionalFormat.FormatType, row, tableFormatData.RowBandSize, context))
                    yield return conditionalFormat;
            }
        }

        private IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableCell cell, TableStyleFormatTypeContext context)
        {
            foreach (var conditionalFormat in conditionalFormats.GetTableStyleFormats(styleOptions))
            {
                if (CheckTableStyleFormatType(conditionalFormat.FormatType, cell, tableFormatData.RowBandSize, tableFormatData.ColumnBandSize, context))
                    yield return conditionalFormat;
            }
        }

        /// <summary>
        /// Records which of the FirstRow, LastRow, FirstColumn and LastColumn formats the current
        /// enumeration has passed, whether or not they matched the element. The banded checks use
        /// these flags to skip and renumber around those edge rows and columns.
        /// </summary>
        private sealed class TableStyleFormatTypeContext
        {
            public bool FirstRow { get; set; }
            public bool LastRow { get; set; }
            public bool FirstColumn { get; set; }
            public bool LastColumn { get; set; }
        }

        /// <summary>
        /// Row-level region test. Column and corner formats never match here, because they need a
        /// cell's column position.
        /// </summary>
        private static bool CheckTableStyleFormatType(TableStyleFormatType formatType, TableRow row, int rowBandSize, TableStyleFormatTypeContext context)
        {
            var table = row.Parent;

            var rowIndex = row.Index;
            // Once a FirstRow format has been seen, rows are counted from the row after it, so row
            // 1 becomes row 0 for banding.
            if (context.FirstRow && rowIndex > 0)
                rowIndex--;

            // As in the cell overload, a RowBandSize of 0 gives -1, so only EvenBandedRows can
            // match. As an example, row 5 with a header and a band size of 2 gives
            // (5-1)/2 = 2, which is even, so it counts as odd-banded.
            int dataRowIndex = rowBandSize > 0 ? rowIndex / rowBandSize : -1;

            switch (formatType)
            {
                default:
                    return false;

                case TableStyleFormatType.WholeTable:
                    return true;

                case TableStyleFormatType.OddBandedColumns:
                case TableStyleFormatType.EvenBandedColumns:
                    return false;

                case TableStyleFormatType.OddBandedRows:
                    // Edge rows already claimed by a FirstRow or LastRow format seen earlier in
                    // the enumeration are left out of banding.
                    if (row.Index == 0 && context.FirstRow) return false;
                    if (row.Index == table.RowCount - 1 && context.LastRow) return false;
                    // Band numbers 0, 2 and 4 match OddBandedRows, while 1, 3 and 5 match
                    // EvenBandedRows.
                    return (dataRowIndex % 2) == 0;
                case TableStyleFormatType.EvenBandedRows:
                    if (row.Index == 0 && context.FirstRow) return false;
                    if (row.Index == table.RowCount - 1 && context.LastRow) return false;
                    return (dataRowIndex % 2) != 0;

                case TableStyleFormatType.FirstRow:
                    // The flag is set whether or not this row is the first one, so every later
                    // banded check in the same enumeration renumbers rows.
                    context.FirstRow = true;
                    return row.Index == 0;

                case TableStyleFormatType.LastRow:
                    // The flag is likewise set for every row, but only the row at index RowCount -
                    // 1 matches.
                    context.LastRow = true;
                    return row.Index == table.RowCount - 1;

                case TableStyleFormatType.FirstColumn:
                case TableStyleFormatType.LastColumn:
                case TableStyleFormatType.TopLeftCell:
                case TableStyleFormatType.TopRightCell:
                case TableStyleFormatType.BottomLeftCell:
                case TableStyleFormatType.BottomRightCell:
                    return false;
            }
        }

        /// <summary>
        /// Cell-level region test. Column tests use ColumnIndex plus ColumnSpan, so a merged cell
        /// that reaches the last column counts as being in it.
        /// </summary>
        private static bool CheckTableStyleFormatType(TableStyleFormatType formatType, TableCell cell, int rowBandSize, int columnBandSize, TableStyleFormatTypeContext context)
        {
            var table = cell.Parent.Parent;

            var rowIndex = cell.RowIndex;
            if (context.FirstRow && rowIndex > 0)
                rowIndex--;

            // Band number of the row; as in the row overload, a band size of 0 gives -1.
            int dataRowIndex = rowBandSize > 0 ? rowIndex / rowBandSize : -1;

            var columnIndex = cell.ColumnIndex;
            // Column numbering shifts the same way once a FirstColumn format has been seen.
            if (context.FirstColumn && columnIndex > 0)
                columnIndex--;

            // Example: with a band size of 2, FirstColumn seen and a cell at column 5, the result
            // is (5-1)/2 = 2, an even band number, so OddBandedColumns matches.
            int dataColumnIndex = columnBandSize > 0 ? columnIndex / columnBandSize : -1;

            switch (formatType)
            {
                default:
                    return false;

                case TableStyleFormatType.WholeTable:
                    return true;

                case TableStyleFormatType.OddBandedColumns:
                    if (cell.ColumnIndex == 0 && context.FirstColumn) return false;
                    // Edge columns already claimed by FirstColumn or LastColumn are left out of
                    // column banding.
                    if (cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount && context.LastColumn) return false;
                    return (dataColumnIndex % 2) == 0;
                case TableStyleFormatType.EvenBandedColumns:
                    if (cell.ColumnIndex == 0 && context.FirstColumn) return false;
                    if (cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount && context.LastColumn) return false;
                    return (dataColumnIndex % 2) != 0;

                case TableStyleFormatType.OddBandedRows:
                    if (cell.RowIndex == 0 && context.FirstRow) return false;
                    if (cell.RowIndex == table.RowCount - 1 && context.LastRow) return false;
                    return (dataRowIndex % 2) == 0;
                case TableStyleFormatType.EvenBandedRows:
                    if (cell.RowIndex == 0 && context.FirstRow) return false;
                    if (cell.RowIndex == table.RowCount - 1 && context.LastRow) return false;
                    return (dataRowIndex % 2) != 0;

                case TableStyleFormatType.FirstRow:
                    context.FirstRow = true;
                    return cell.RowIndex == 0;
                case TableStyleFormatType.LastRow:
                    context.LastRow = true;
                    return cell.RowIndex == table.RowCount - 1;
                case TableStyleFormatType.FirstColumn:
                    // Sets its flag for every cell, as FirstRow does, so later column banding
                    // renumbers.
                    context.FirstColumn = true;
                    return cell.ColumnIndex == 0;
                case TableStyleFormatType.LastColumn:
                    context.LastColumn = true;
                    return cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount;
                // Corner formats match by position only and set no context flags.
                case TableStyleFormatType.TopLeftCell:    
                    return cell.RowIndex == 0 && cell.ColumnIndex == 0;
                case TableStyleFormatType.TopRightCell:
                    return cell.RowIndex == 0 && cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount;
                case TableStyleFormatType.BottomLeftCell: 
                    return cell.RowIndex == table.RowCount - 1 && cell.ColumnIndex == 0;
                case TableStyleFormatType.BottomRightCell:
                    return cell.RowIndex == table.RowCount - 1 && cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount;
            }
        }

        /// <summary>
        /// Decides whether a region format supplies a given border edge of a cell. It answers yes
        /// only for edges on the outer side of the region, so inner edges of a band or of a
        /// first/last row are left to the next format, the own data or the base style.
        /// </summary>
        private static bool CheckTableCellBorderType(SingleBorderType borderType, TableStyleFormatType formatType, TableCell cell, int rowBandSize, int columnBandSize, TableStyleFormatTypeContext context)
        {
            var table = cell.Parent.Parent;

            var rowIndex = cell.RowIndex;
            if (context.FirstRow && rowIndex > 0)
                rowIndex--;

            // Unlike the region test, this uses the remainder, which gives the cell's position
            // inside its band rather than the band number. Example: with a band size of 2,
            // FirstRow seen and a cell in row 4, the result is (4-1)%2 = 1, the last position, so
            // Bottom passes and Top fails.
            int dataRowIndex = rowBandSize > 0 ? rowIndex % rowBandSize : -1;

            var columnIndex = cell.ColumnIndex;
            if (context.FirstColumn && columnIndex > 0)
                columnIndex--;

            // Same position-inside-band value for columns. With a band size of 0 it is -1, which
            // equals the size minus one, so Right (or Bottom for rows) passes while Left (or Top)
            // fails.
            int dataColumnIndex = columnBandSize > 0 ? columnIndex % columnBandSize : -1;

            switch (formatType)
            {
                default:
                    return false;

                case TableStyleFormatType.WholeTable:
                    // The WholeTable format's cell data is therefore never used by the cell border
                    // lookup.
                    return false;

                case TableStyleFormatType.OddBandedColumns:
                case TableStyleFormatType.EvenBandedColumns:
                    // Column bands supply the top edge only in the first row, and the bottom edge
                    // only when the cell's span reaches the last row. Left and right come from the
                    // cell's position inside the band.
                    switch (borderType)
                    {
                        default:
                            return false;
                        case SingleBorderType.Top:
                            return cell.RowIndex == 0;
                        case SingleBorderType.Left:
                            return dataColumnIndex == 0;
                        case SingleBorderType.Bottom:
                            return cell.RowIndex + cell.RowSpan == table.RowCount;
                        case SingleBorderType.Right:
                            return dataColumnIndex == columnBandSize - 1;
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                    }
                case TableStyleFormatType.OddBandedRows:
                case TableStyleFormatType.EvenBandedRows:
                    // Row bands mirror this: top and bottom come from the position inside the
                    // band, while left and right are supplied only at the table's outer columns.
                    switch (borderType)
                    {
                        default:
                            return false;
                        case SingleBorderType.Top:
                            return dataRowIndex == 0;
                        case SingleBorderType.Left:
                            return cell.ColumnIndex == 0;
                        case SingleBorderType.Bottom:
                            return dataRowIndex == rowBandSize - 1;
                        case SingleBorderType.Right:
                            return cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount;
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                    }

                case TableStyleFormatType.FirstRow:
                case TableStyleFormatType.LastRow:
                    // First and last row formats supply top, bottom and diagonals on every cell,
                    // but left and right only at the table's outer columns.
                    switch (borderType)
                    {
                        default:
                            return false;
                        case SingleBorderType.Top:
                        case SingleBorderType.Bottom:
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                        case SingleBorderType.Left:
                            return cell.ColumnIndex == 0;
                        case SingleBorderType.Right:
                            return cell.ColumnIndex + cell.ColumnSpan == table.ColumnCount;
                    }
                case TableStyleFormatType.FirstColumn:
                case TableStyleFormatType.LastColumn:
                    // First and last column formats follow the same rule with rows and columns
                    // swapped, using the row span for the bottom edge.
                    switch (borderType)
                    {
                        default:
                            return false;
                        case SingleBorderType.Left:
                        case SingleBorderType.Right:
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            return true;
                        case SingleBorderType.Top:
                            return cell.RowIndex == 0;
                        case SingleBorderType.Bottom:
                            return cell.RowIndex + cell.RowSpan == table.RowCount;
                    }
                case TableStyleFormatType.TopLeftCell:
                case TableStyleFormatType.TopRightCell:
                case TableStyleFormatType.BottomLeftCell:
                case TableStyleFormatType.BottomRightCell:
                    // Corner formats supply every edge; the region test has already limited them
                    // to the matching corner cell.
                    return true;
            }
        }

        #endregion
    }
}
