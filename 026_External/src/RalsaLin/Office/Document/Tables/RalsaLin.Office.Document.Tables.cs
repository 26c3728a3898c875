/*
 * Public enums for cell text direction, row height rules, the table parts a style formats, style
 * option flags and width units.
 */
using System;

namespace  RalsaLin.Office.Document.Tables {
	public enum TableCellTextDirection {
		LeftToRight,
		TopToBottom,
		BottomToTop,
	} // end of RalsaLin.Office.Document.Tables.TableCellTextDirection
	/// <summary>
	/// Auto is 0, so an unset value means Auto.
	/// </summary>
	public enum TableRowHeightRule {
		Auto,
		AtLeast,
		Exact,
	} // end of RalsaLin.Office.Document.Tables.TableRowHeightRule
	/// <summary>
	/// The thirteen positional values do not match the TableStyleOptions bits (FirstRow is 7 here
	/// but 1 there), so a cast between the two enums gives the wrong part.
	/// </summary>
	public enum TableStyleFormatType {
		WholeTable,
		OddBandedRows,
		EvenBandedRows,
		OddBandedColumns,
		EvenBandedColumns,
		FirstColumn,
		LastColumn,
		FirstRow,
		LastRow,
		TopLeftCell,
		TopRightCell,
		BottomLeftCell,
		BottomRightCell,
	} // end of RalsaLin.Office.Document.Tables.TableStyleFormatType
	/// <summary>
	/// Each option has its own bit so options combine; All is 1|2|4|8|16|32, which is 63.
	/// </summary>
	[Flags]
	public enum TableStyleOptions {
		None = 0,
		FirstRow = 1,
		LastRow = 2,
		FirstColumn = 4,
		LastColumn = 8,
		BandedRows = 16,
		BandedColumns = 32,
		All = FirstRow | LastRow | FirstColumn | LastColumn | BandedRows | BandedColumns,
	} // end of RalsaLin.Office.Document.Tables.TableStyleOptions
	public enum TableWidthUnit {
		Auto,
		Point,
		Percentage,
	} // end of RalsaLin.Office.Document.Tables.TableWidthUnit
} // end of RalsaLin.Office.Document.Tables
