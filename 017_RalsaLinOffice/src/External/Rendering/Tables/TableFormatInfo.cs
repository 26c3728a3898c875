using System.Collections.Generic;
using System.Linq;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;

namespace External.Rendering.Tables
{
    /// <summary>
    /// Represents a format information about a table that has already been formatted.
    /// </summary>
    sealed class TableFormatInfo : FormatInfo
    {
        /// <summary>
        /// Starting and ending together mark a table laid out wholly in one area; a continued table
        /// clears one or both.
        /// </summary>
        readonly bool isStarting;
        readonly bool isEnding;

        /// <summary>
        /// Gets the table to format.
        /// </summary>
        /// <value>The table.</value>
        public PreFormattedTable Table { get; private set; }

        /// <summary>
        /// Gets the last formatted row.
        /// </summary>
        /// <value>The last formatted row.</value>
        public Row LastFormattedRow { get; private set; }

        /// <summary>
        /// Gets the next row to format.
        /// </summary>
        /// <value>The next row.</value>
        public Row NextRow { get; private set; }

        /// <summary>
        /// Gets a value indicating whether the next row did not fit in the area and does not
        /// contain renderers left to be formatted (it has been deleted).
        /// </summary>
        /// <value>
        ///     <c>true</c> if the next row did not fit in the area and the next FormatInfo should
        ///     be empty to prevent the row to be laid out again; otherwise, <c>false</c>.
        /// </value>
        public bool NextRowDidntFit { get; private set; }

        /// <summary>
        /// Gets a value indicating whether the next row has been broken.
        /// </summary>
        /// <value>
        ///     <c>true</c> if the next row has been broken; otherwise, <c>false</c>.
        /// </value>
        public bool NextRowBroken { get; private set; }

        /// <summary>
        /// Gets a value indicating whether the first line of the table first row is too big to fit in the
        /// area (so it had to be forced and is likely to overlap ulterior content).
        /// </summary>
        /// <value>
        ///     <c>true</c> if the first line of the table first row is too big to fit in the area;
        ///     otherwise, <c>false</c>.
        /// </value>
        public bool FirstLineInFirstRowDoesntFit { get; }

        /// <summary>
        /// Gets the rows to repeat each top of page.
        /// </summary>
        /// <value>The header rows.</value>
        public List<Row> HeaderRows { get; private set; }

        /// <summary>
        /// Gets the table currently generated in the area.
        /// </summary>
        /// <value>The formatted table.</value>
        public Table FormattedTable { get; private set; }

        /// <summary>
        /// Initializes a new instance of the TableFormatInfo type.
        /// </summary>
        public TableFormatInfo()
        {
        }

        /// <summary>
        /// All state is fixed at construction; each continuation is a new instance.
        /// </summary>
        TableFormatInfo(bool isStarting, bool isEnding, double minWidth, double maxWidth, PreFormattedTable table,
            Row lastFormattedRow, Row nextRow, bool nextRowDidntFit, bool nextRowBroken, bool firstLineInFirstRowDoesntFit,
            List<Row> headerRows, Table formattedTable)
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
        /// Initializes a new instance of the TableFormatInfo type.
        /// </summary>
        /// <param name="minWidth">The minimum width of a formatted content.</param>
        /// <param name="maxWidth">The maximum width a formatted content could reach.</param>
        /// <param name="table">The table to format.</param>
        public TableFormatInfo(double minWidth, double maxWidth, PreFormattedTable table)
            : this(true, true, minWidth, maxWidth, table, null, null, false, false, false, new List<Row>(), null)
        {
        }

        /// <summary>
        /// Initializes a new instance of the TableFormatInfo type.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <param name="isStarting">Whether the formatting started on this FormatInfo or was continued from
        /// an existing content.</param>
        /// <param name="isEnding">Whether the formatting ended with this FormatInfo or will be continued
        /// on a later content.</param>
        /// <param name="lastFormattedRow">The last formatted next row.</param>
        /// <param name="nextRow">The row to format first.</param>
        /// <param name="nextRowDidntFit">Whether the next row does not fit the available area.</param>
        /// <param name="nextRowBroken">Whether the next row has been broken.</param>
        /// <param name="firstLineInFirstRowDoesntFit">Whether the first line of the table first row is too
        /// big to fit in the area.</param>
        /// <param name="formattedTable">The table currently generated in this format info.</param>
        public TableFormatInfo(TableFormatInfo source, bool isStarting, bool isEnding,
            Row lastFormattedRow, Row nextRow, bool nextRowDidntFit, bool nextRowBroken, bool firstLineInFirstRowDoesntFit,
            Table formattedTable)
            : this(isStarting, isEnding, source.MinWidth, source.MaxWidth, source.Table, lastFormattedRow, nextRow,
                nextRowDidntFit, nextRowBroken, firstLineInFirstRowDoesntFit, source.HeaderRows, formattedTable)
        {
        }

        public double HeaderRowsActualHeight
        {
            // Total height of the rows repeated at the top of each page.
            get { return HeaderRows.Sum(row => row.ActualHeight); }
        }

        public double LastHeaderRowMaxBottomBorderWidth
        {
            get {
                // Widest bottom border among the cells of the last header row, or 0 with no header
                // rows.
                return HeaderRows.Count == 0 ? 0 : RalsaLin.Office.Collections.Enumerable.Max(
                    HeaderRows[HeaderRows.Count - 1].Cells, c => c.GetBorder(BorderType.Bottom).Width, 0d);
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is starting.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is starting; otherwise, <c>false</c>.
        /// </value>
        public override bool IsStarting { get { return isStarting; } }

        /// <summary>
        /// Gets a value indicating whether this instance is ending.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is ending; otherwise, <c>false</c>.
        /// </value>
        public override bool IsEnding { get { return isEnding; } }

        /// <summary>
        /// Gets a value indicating whether this instance is complete.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is complete; otherwise, <c>false</c>.
        /// </value>
        public override bool IsComplete { get { return IsStarting && IsEnding; } }

        /// <summary>
        /// Gets a value indicating whether this instance starting is complete.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if this instance starting is complete; otherwise, <c>false</c>.
        /// </value>
        public override bool StartingIsComplete { get { return IsStarting; } }

        /// <summary>
        /// Gets a value indicating whether the formatting of this formatting info ends in this instance.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if ending is complete; otherwise, <c>false</c>.
        /// </value>
        public override bool EndingIsComplete { get { return IsEnding; } }

        /// <summary>
        /// Gets a value indicating whether this is empty and could be deleted.
        /// </summary>
        /// <value><c>true</c> if this is empty; otherwise, <c>false</c>.</value>
        public override bool IsEmpty
        {
            // A row that did not fit keeps this info non-empty, so it is not dropped and the row
            // is not laid out again.
            get { return FormattedTable.IsEmpty && !NextRowDidntFit; }
        }
    }
}
