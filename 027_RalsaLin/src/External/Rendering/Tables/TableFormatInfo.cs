/*
 * Carries the formatting state of a table between layout passes. That state includes whether this
 * part starts and ends the table, the last formatted row and the next row still to place, and the
 * header rows and formatted table for this part. The copying constructor keeps the source's
 * widths, PreFormattedTable and the same HeaderRows list object. Each continuation therefore
 * shares header rows with the part it came from, while changing only the per-part row and fit
 * state.
 */
using System.Collections.Generic;
using System.Linq;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.Shapes;
using RalsaLin.Collections;

namespace External.Rendering.Tables
{
	internal sealed class TableFormatInfo : FormatInfo
	{
		private readonly bool isStarting;
		private readonly bool isEnding;
		public PreFormattedTable Table { get; private set; }
		public Row LastFormattedRow { get; private set; }
		public Row NextRow { get; private set; }
		public bool NextRowDidntFit { get; private set; }
		public bool NextRowBroken { get; private set; }
		/// <summary>
		/// Get-only, so it can be assigned only by the constructor.
		/// </summary>
		public bool FirstLineInFirstRowDoesntFit { get; }
		public List<Row> HeaderRows { get; private set; }
		public Table FormattedTable { get; private set; }

		public TableFormatInfo()
		{
		}

		private TableFormatInfo(bool isStarting, bool isEnding, double minWidth, double maxWidth, PreFormattedTable table, Row lastFormattedRow, Row nextRow, bool nextRowDidntFit, bool nextRowBroken, bool firstLineInFirstRowDoesntFit, List<Row> headerRows, Table formattedTable)
		{
			this.isStarting = isStarting;
			this.isEnding = isEnding;
			MinWidth = minWidth;
			MaxWidth = maxWidth;
			Table = table;
			LastFormattedRow = lastFormattedRow;
			NextRow = nextRow;
			NextRowDidntFit = nextRowDidntFit;
			NextRowBroken = nextRowBroken;
			FirstLineInFirstRowDoesntFit = firstLineInFirstRowDoesntFit;
			HeaderRows = headerRows;
			FormattedTable = formattedTable;
		}

		/// <summary>
		/// Starts a table that is both starting and ending, with no rows formatted yet and an empty
		/// header row list.
		/// </summary>
		public TableFormatInfo(double minWidth, double maxWidth, PreFormattedTable table)
			: this(true, true, minWidth, maxWidth, table, null, null, false, false, false, new List<Row>(), null)
		{
		}

		public TableFormatInfo(TableFormatInfo source, bool isStarting, bool isEnding, Row lastFormattedRow, Row nextRow, bool nextRowDidntFit, bool nextRowBroken, bool firstLineInFirstRowDoesntFit, Table formattedTable)
			: this(isStarting, isEnding, source.MinWidth, source.MaxWidth, source.Table, lastFormattedRow, nextRow, nextRowDidntFit, nextRowBroken, firstLineInFirstRowDoesntFit, source.HeaderRows, formattedTable)
		{
		}

		public double HeaderRowsActualHeight
		{
			get { return HeaderRows.Sum(row => row.ActualHeight); }
		}

		/// <summary>
		/// The widest bottom border among the cells of the last header row, or 0 when there are no
		/// header rows.
		/// </summary>
		public double LastHeaderRowMaxBottomBorderWidth
		{
			get
			{
				return HeaderRows.Count == 0
					? 0
					: HeaderRows[HeaderRows.Count - 1].Cells.Max(c => c.GetBorder(BorderType.Bottom).Width, 0d);
			}
		}

		public override bool IsStarting
		{
			get { return isStarting; }
		}

		public override bool IsEnding
		{
			get { return isEnding; }
		}

		/// <summary>
		/// Complete only when this part both starts and ends the table, meaning it was not split.
		/// </summary>
		public override bool IsComplete
		{
			get { return IsStarting && IsEnding; }
		}

		public override bool StartingIsComplete
		{
			get { return IsStarting; }
		}

		public override bool EndingIsComplete
		{
			get { return IsEnding; }
		}

		/// <summary>
		/// A part with no formatted rows is not empty when the next row failed to fit; that failure
		/// is still reported.
		/// </summary>
		public override bool IsEmpty
		{
			get { return this.FormattedTable.IsEmpty && !NextRowDidntFit; }
		}
	}
}
