/*
 * Defines a style for tables that holds five kinds of format data (table, row, cell, paragraph and
 * character), an optional base style of the same type and a collection of conditional formats. The
 * five data fields back both the public format properties and the flyweight provider members.
 * Every resolve request is forwarded to one shared TryResolve overload, either with the default
 * style options and no element or with the caller's options and row or cell. For a given row or
 * cell, the style walks from itself up the base-style chain and yields each conditional format
 * whose type applies to that position: first or last row or column, or an odd or even band.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Document.StyleImplementation;
using External;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Document.Tables {
	/// <summary>
	/// A table style.
	/// </summary>
	public sealed partial class TableStyle : Style,
		ITableStyleFormatProvider<TableFormatData>,
		ITableStyleFormatProvider<TableRowFormatData>,
		ITableStyleFormatProvider<TableCellFormatData>,
		ITableStyleFormatProvider<ParagraphFormatData>,
		ITableStyleFormatProvider<CharacterFormatData> {
		#region Fields
		/// <summary>
		/// Backing field for BaseStyle and BaseStyleCore; it is hidden from the debugger view.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TableStyle baseStyle;

		/// <summary>
		/// Flyweight data behind TableFormat, exposed to the flyweight machinery through the
		/// explicit IFlyweightProvider&lt;TableFormatData&gt;.Item member.
		/// </summary>
		private TableFormatData tableFormatData;

		private TableRowFormatData tableRowFormatData;

		private TableCellFormatData tableCellFormatData;

		private ParagraphFormatData paragraphFormatData;

		private CharacterFormatData characterFormatData;

		/// <summary>
		/// Created once in the constructor with this style as its owner and never replaced, so
		/// callers holding ConditionalFormats always see the live collection.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly TableStyleFormatCollection conditionalFormats;
		#endregion Fields

		#region Constructors
		/// <summary>
		/// Initializes a new instance of the TableStyle class.
		/// </summary>
		/// <param name="name">The name of the table style.</param>
		public TableStyle(string name) : base(name) {
			// Passing this lets the collection refer back to the style that owns it.
			this.conditionalFormats = new TableStyleFormatCollection(this);
		}
		#endregion Constructors

		#region Properties
		/// <summary>
		/// Gets the table style type.
		/// </summary>
		public override StyleType StyleType { get { return StyleType.Table; } }

		/// <summary>
		/// Gets the conditional formats.
		/// </summary>
		public TableStyleFormatCollection ConditionalFormats { get { return this.conditionalFormats; } }

		/// <summary>
		/// Gets or sets the table format.
		/// </summary>
		public TableFormat TableFormat {
			// Reads through the table item's Format and casts it to the concrete TableFormat type.
			get { return CastTo<TableFormat>(this.tableItem.Format); }
			// The backing data field is passed by ref, so SetFormat can store a new data value
			// directly in the field that the flyweight Item member also exposes.
			set { SetFormat(this.tableItem, value, ref this.tableFormatData, ItemCode.TableFormat); }
		}

		/// <summary>
		/// Gets or sets the row format.
		/// </summary>
		public TableRowFormat RowFormat {
			// Same pattern as TableFormat, using the row item, the row data field and the row item
			// code.
			get { return CastTo<TableRowFormat>(this.tableRowItem.Format); }
			set { SetFormat(this.tableRowItem, value, ref this.tableRowFormatData, ItemCode.TableRowFormat); }
		}

		/// <summary>
		/// Gets or sets the cell format.
		/// </summary>
		public TableCellFormat CellFormat {
			// Same pattern as TableFormat, using the cell item, the cell data field and the cell
			// item code.
			get { return CastTo<TableCellFormat>(this.tableCellItem.Format); }
			set { SetFormat(this.tableCellItem, value, ref this.tableCellFormatData, ItemCode.TableCellFormat); }
		}

		/// <summary>
		/// Gets or sets the paragraph format.
		/// </summary>
		public ParagraphFormat ParagraphFormat {
			// Same pattern as TableFormat, using the paragraph item and the paragraph data field.
			get { return CastTo<ParagraphFormat>(this.paragraphItem.Format); }
			set { SetFormat(this.paragraphItem, value, ref this.paragraphFormatData, ItemCode.ParagraphFormat); }
		}

		/// <summary>
		/// Gets or sets the character format.
		/// </summary>
		public CharacterFormat CharacterFormat {
			// Same pattern as TableFormat, using the character item and the character data field.
			get { return CastTo<CharacterFormat>(this.characterItem.Format); }
			set { SetFormat(this.characterItem, value, ref this.characterFormatData, ItemCode.CharacterFormat); }
		}

		/// <summary>
		/// Gets or sets the table style's base style.
		/// </summary>
		public TableStyle BaseStyle {
			get { return this.baseStyle; }
			// Assignment goes through TableStyleUtilities, which receives this style, the backing
			// field by ref and the new value, instead of writing the field directly.
			set { TableStyleUtilities.SetTableStyleBaseStyle(this, ref this.baseStyle, value); }
		}

		/// <summary>
		/// Gets an object that can interact with the base style.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override Style BaseStyleCore { get { return this.baseStyle; } set { this.baseStyle = CastTo<TableStyle>(value); } }

		/// <summary>
		/// Gets the document that this style belongs to.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document { get { return base.Document; } protected set { base.Document = value; } }
		#endregion Properties

		#region Flyweight
		/// <summary>
		/// Every flyweight Item member reads and writes the same field that the matching public
		/// format property uses.
		/// </summary>
		TableFormatData IFlyweightProvider<TableFormatData>.Item { get { return this.tableFormatData; } set { this.tableFormatData = value; } }

		/// <summary>
		/// Each data type uses the shared default factory for that type rather than a per-style
		/// factory.
		/// </summary>
		FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory { get { return FlyweightFactory<TableFormatData>.Default; } }

		TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item { get { return this.tableRowFormatData; } set { this.tableRowFormatData = value; } }

		FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory { get { return FlyweightFactory<TableRowFormatData>.Default; } }

		TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item { get { return this.tableCellFormatData; } set { this.tableCellFormatData = value; } }

		FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory { get { return FlyweightFactory<TableCellFormatData>.Default; } }

		ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item { get { return this.paragraphFormatData; } set { this.paragraphFormatData = value; } }

		FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory { get { return FlyweightFactory<ParagraphFormatData>.Default; } }

		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item { get { return this.characterFormatData; } set { this.characterFormatData = value; } }

		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory { get { return FlyweightFactory<CharacterFormatData>.Default; } }
		#endregion Flyweight

		#region Methods
		#region Clone
		/// <summary>
		/// Creates a clone of this style.
		/// </summary>
		/// <returns>A clone of this style.</returns>
		internal override Style CreateCloneInstance() {
			// The clone keeps the same name and starts with a new, empty conditional format
			// collection from the constructor.
			TableStyle tableStyle = new TableStyle(this.Name);

			this.CloneStyleProperties(tableStyle);
			// Each conditional format is cloned on its own and added with AddNoClone, which
			// receives the already cloned instance.
			this.conditionalFormats.ForEach(format => tableStyle.conditionalFormats.AddNoClone(format.Clone()));

			// The five data fields are assigned as they are, so the clone starts with the same
			// format data values as this style.
			tableStyle.tableFormatData = this.tableFormatData;
			tableStyle.tableRowFormatData = this.tableRowFormatData;
			tableStyle.tableCellFormatData = this.tableCellFormatData;
			tableStyle.paragraphFormatData = this.paragraphFormatData;
			tableStyle.characterFormatData = this.characterFormatData;
			return tableStyle;
		}
		#endregion Clone

		#region StructurallyEquals
		/// <summary>
		/// Structurally tests if this style equals another style.
		/// </summary>
		/// <param name="style">The style to compare with this style.</param>
		/// <returns>True if this style equals the other style; otherwise, false.</returns>
		internal override bool StructurallyEquals(Style style) {
			// An explicit cast, so a style that is not a TableStyle throws InvalidCastException
			// here.
			TableStyle tableStyle = (TableStyle)style;
			// The && operators short-circuit: the base style and conditional formats are compared
			// first, then the five formats in order, and the first mismatch ends the comparison.
			return this.StructurallyEqualsBaseStyle(tableStyle) && this.CompareLists(this.ConditionalFormats, tableStyle.ConditionalFormats)
				&& this.TableFormat.StructurallyEquals(tableStyle.TableFormat)
				&& this.RowFormat.StructurallyEquals(tableStyle.RowFormat)
				&& this.CellFormat.StructurallyEquals(tableStyle.CellFormat)
				&& this.ParagraphFormat.StructurallyEquals(tableStyle.ParagraphFormat)
				&& this.CharacterFormat.StructurallyEquals(tableStyle.CharacterFormat);
		}
		#endregion StructurallyEquals

		#region Resolver
		/// <summary>
		/// Resolution without a row or cell context: default style options and a null element.
		/// </summary>
		bool IResolver<TableFormatData>.TryResolve<U>(Func<TableFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(TableStyleDefaults.StyleOptions, null, resolverFunc, out value);
		}

		bool IResolver<TableRowFormatData>.TryResolve<U>(Func<TableRowFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(TableStyleDefaults.StyleOptions, null, resolverFunc, out value);
		}

		bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(TableStyleDefaults.StyleOptions, null, resolverFunc, out value);
		}

		bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(TableStyleDefaults.StyleOptions, null, resolverFunc, out value);
		}

		bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(TableStyleDefaults.StyleOptions, null, resolverFunc, out value);
		}

		/// <summary>
		/// Resolution with the caller's options and the row or cell whose conditional formats may
		/// apply.
		/// </summary>
		bool ITableStyleFormatProvider<TableFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(styleOptions, tableRowOrCell, resolverFunc, out value);
		}

		bool ITableStyleFormatProvider<TableRowFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableRowFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(styleOptions, tableRowOrCell, resolverFunc, out value);
		}

		bool ITableStyleFormatProvider<TableCellFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<TableCellFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(styleOptions, tableRowOrCell, resolverFunc, out value);
		}

		bool ITableStyleFormatProvider<ParagraphFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<ParagraphFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(styleOptions, tableRowOrCell, resolverFunc, out value);
		}

		bool ITableStyleFormatProvider<CharacterFormatData>.TryResolve<U>(TableStyleOptions styleOptions, Element tableRowOrCell, Func<CharacterFormatData, U> resolverFunc, out U value) {
			return this.TryResolve(styleOptions, tableRowOrCell, resolverFunc, out value);
		}

		#endregion Resolver

		/// <summary>
		/// Returns this style's matching formats first, then those of each base style up the chain,
		/// in that order.
		/// </summary>
		internal IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableRow row) {
			// One context is shared by every style in the chain; each private iterator fills in
			// the flags again for the same row, so all of them see the same values.
			TableStyleFormatTypeContext context = new TableStyleFormatTypeContext();

			IEnumerable<TableStyleFormat> activeFormats = this.GetActiveConditionalFormats(styleOptions, row, context);

			for (TableStyle baseStyle = this.BaseStyle; baseStyle != null; baseStyle = baseStyle.BaseStyle) {
				// Concat is lazy, so the base style's iterator runs, and sets the context flags,
				// only when enumeration reaches it.
				activeFormats = activeFormats.Concat(baseStyle.GetActiveConditionalFormats(styleOptions, row, context));
			}

			return activeFormats;
		}

		/// <summary>
		/// Cell version of the chain walk: same order and shared context, but column flags are also
		/// filled in.
		/// </summary>
		internal IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableCell cell) {
			TableStyleFormatTypeContext context = new TableStyleFormatTypeContext();

			IEnumerable<TableStyleFormat> activeFormats = this.GetActiveConditionalFormats(styleOptions, cell, context);

			for (TableStyle baseStyle = this.BaseStyle; baseStyle != null; baseStyle = baseStyle.BaseStyle) {
				activeFormats = activeFormats.Concat(baseStyle.GetActiveConditionalFormats(styleOptions, cell, context));
			}

			return activeFormats;
		}

		/// <summary>
		/// The iterator body runs only when enumerated, so the flags are written at that point
		/// rather than at the call.
		/// </summary>
		private IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableRow row, TableStyleFormatTypeContext context) {
			int rowIndex = row.Index;
			int rowsInTable = row.Table.Rows.Count;

			// For a table with 5 rows: index 0 sets FirstRow, index 4 sets LastRow, and indexes 1
			// to 3 set neither.
			context.FirstRow = rowIndex == 0;
			context.LastRow = rowIndex == rowsInTable - 1;

			foreach (TableStyleFormat conditionalFormat in this.ConditionalFormats) {
				TableStyleFormatType? formatType = conditionalFormat.FormatType;
				// Conditional formats with no type are never active.
				if (!formatType.HasValue)
					continue;

				if (!CheckTableStyleFormatType(formatType.Value, row, styleOptions.RowBandSize, context))
					continue;

				yield return conditionalFormat;
			}
		}

		private IEnumerable<TableStyleFormat> GetActiveConditionalFormats(TableStyleOptions styleOptions, TableCell cell, TableStyleFormatTypeContext context) {
			// Row flags come from the cell's row index and the table's row count, just as in the
			// row version.
			int rowIndex = cell.Row.Index;
			int rowsInTable = cell.Table.Rows.Count;

			context.FirstRow = rowIndex == 0;
			context.LastRow = rowIndex == rowsInTable - 1;

			int columnIndex = cell.ColumnIndex;
			int columnsPerRow = cell.Table.Columns.Count;

			// For a table with 4 columns: column index 0 sets FirstColumn, index 3 sets
			// LastColumn.
			context.FirstColumn = columnIndex == 0;
			context.LastColumn = columnIndex == columnsPerRow - 1;

			foreach (TableStyleFormat conditionalFormat in this.ConditionalFormats) {
				TableStyleFormatType? formatType = conditionalFormat.FormatType;
				if (!formatType.HasValue)
					continue;

				if (!CheckTableStyleFormatType(formatType.Value, cell, styleOptions.RowBandSize, styleOptions.ColumnBandSize, context))
					continue;

				yield return conditionalFormat;
			}
		}

		/// <summary>
		/// Handles only row-based types; any other type, column types included, returns false.
		/// </summary>
		private static bool CheckTableStyleFormatType(TableStyleFormatType formatType, TableRow row, int rowBandSize, TableStyleFormatTypeContext context) {
			switch (formatType) {
				case TableStyleFormatType.FirstRow:
					return context.FirstRow;

				case TableStyleFormatType.LastRow:
					return context.LastRow;

				case TableStyleFormatType.OddRowBanding:
					TableRowHeaderBodyFooterFlags headerBodyFooterFlags = row.HeaderBodyFooterFlags;
					int rowIndex = row.Index;
					// True for any header row or when the band size is 0. Otherwise the row must
					// not be last, and must not be a footer unless its index is 0. The first row
					// counts as band position 0, and later rows count from index minus 1. With a
					// band size of 2, index 0 gives 0, indexes 1 and 2 give 0 and 1 (band 0, odd),
					// indexes 3 and 4 give 2 and 3 (band 1, not odd).
					return (headerBodyFooterFlags & TableRowHeaderBodyFooterFlags.Header) != TableRowHeaderBodyFooterFlags.None || rowBandSize == 0 || !context.LastRow && ((headerBodyFooterFlags & TableRowHeaderBodyFooterFlags.Footer) == TableRowHeaderBodyFooterFlags.None || rowIndex == 0) && ((rowIndex - (context.FirstRow ? rowIndex : 1)) / rowBandSize & 1) == 0;

				case TableStyleFormatType.EvenRowBanding:
					TableRowHeaderBodyFooterFlags headerBodyFooter = row.HeaderBodyFooterFlags;
					int rowNum = row.Index;
					// Mirror of the odd test with the band parity required to be 1. Header rows
					// and a band size of 0 match here too, so such rows pass both the odd and the
					// even test.
					return (headerBodyFooter & TableRowHeaderBodyFooterFlags.Header) != TableRowHeaderBodyFooterFlags.None || rowBandSize == 0 || !context.LastRow && ((headerBodyFooter & TableRowHeaderBodyFooterFlags.Footer) == TableRowHeaderBodyFooterFlags.None || rowNum == 0) && ((rowNum - (context.FirstRow ? rowNum : 1)) / rowBandSize & 1) == 1;

				default:
					return false;
			}
		}

		/// <summary>
		/// Handles column types here and sends every other type to the row check using the cell's
		/// row.
		/// </summary>
		private static bool CheckTableStyleFormatType(TableStyleFormatType formatType, TableCell cell, int rowBandSize, int columnBandSize, TableStyleFormatTypeContext context) {
			switch (formatType) {
				case TableStyleFormatType.FirstColumn:
					return context.FirstColumn;

				case TableStyleFormatType.LastColumn:
					return context.LastColumn;

				case TableStyleFormatType.OddColumnBanding:
					// Like row banding but without the footer clause: header cells or a column
					// band size of 0 always match, the last column never does otherwise, and
					// column 0 counts as position 0 while later columns count from index minus 1.
					return (cell.HeaderBodyFooterFlags & TableRowHeaderBodyFooterFlags.Header) != TableRowHeaderBodyFooterFlags.None || columnBandSize == 0 || !context.LastColumn && ((cell.ColumnIndex - (context.FirstColumn ? cell.ColumnIndex : 1)) / columnBandSize & 1) == 0;

				case TableStyleFormatType.EvenColumnBanding:
					// Same as the odd column test with a nonzero band parity. With a band size of
					// 1, columns 0 and 1 are odd, column 2 is even and column 3 is odd.
					return (cell.HeaderBodyFooterFlags & TableRowHeaderBodyFooterFlags.Header) != TableRowHeaderBodyFooterFlags.None || columnBandSize == 0 || !context.LastColumn && ((cell.ColumnIndex - (context.FirstColumn ? cell.ColumnIndex : 1)) / columnBandSize & 1) != 0;

				default:
					// So FirstRow, LastRow and row banding are decided from the cell's row, using
					// the row flags already set in the context.
					return CheckTableStyleFormatType(formatType, cell.Row, rowBandSize, context);
			}
		}

		private static bool CheckTableCellBorderType(SingleBorderType borderType, TableStyleFormatType formatType, TableCell cell, int rowBandSize, int columnBandSize, TableStyleFormatTypeContext context) {
			// True only when the format type's underlying value equals the given border type and
			// that format type is active for the cell.
			return (SingleBorderType)formatType == borderType && CheckTableStyleFormatType(formatType, cell, rowBandSize, columnBandSize, context);
		}

		/// <summary>
		/// Holds position flags that the iterators write and the check methods read. Flags a row
		/// check never sets keep their default of false.
		/// </summary>
		private sealed class TableStyleFormatTypeContext {
			public bool FirstRow { get; set; }

			public bool LastRow { get; set; }

			public bool FirstColumn { get; set; }

			public bool LastColumn { get; set; }
		}
		#endregion Methods
	}
}
