namespace RalsaLin.Office.Document.Tables
{
    using RalsaLin.Office.OpenXml.Xml.Primitives;

    /// <summary>
    /// Specifies the preferred width unit for a table's width or row height.
    /// </summary>
    public enum TableWidthUnit
    {
        /// <summary>
        /// If this element is not specified, the preferred width should be determined differently.
        /// </summary>
        Auto,

        /// <summary>
        /// Unit in points.
        /// </summary>
        Point,

        /// <summary>
        /// Unit in percentage of the table's preferred width.
        /// </summary>
        Percentage
    }

    /// <summary>
    /// Specifies the type of height to be used for a table row's height.
    /// </summary>
    public enum TableRowHeightRule
    {
        /// <summary>
        /// Row height is automatically determined.
        /// </summary>
        Auto,

        /// <summary>
        /// Specified value is a minimum.
        /// The row height can be expanded to accommodate larger content.
        /// </summary>
        AtLeast,

        /// <summary>
        /// Specified value is an exact requirement.
        /// The row should not be adjusted for content that would be clipped.
        /// </summary>
        Exact
    }

    /// <summary>
    /// Specifies the type of table style.
    /// </summary>
    public enum TableStyleFormatType
    {
        /// <summary>
        /// The entire table.
        /// </summary>
        WholeTable,

        /// <summary>
        /// Odd banded rows.
        /// </summary>
        OddBandedRows,

        /// <summary>
        /// Even banded rows.
        /// </summary>
        EvenBandedRows,

        /// <summary>
        /// Odd banded columns.
        /// </summary>
        OddBandedColumns,

        /// <summary>
        /// Even banded columns.
        /// </summary>
        EvenBandedColumns,

        /// <summary>
        /// First column.
        /// </summary>
        FirstColumn,

        /// <summary>
        /// Last column.
        /// </summary>
        LastColumn,

        /// <summary>
        /// First row.
        /// </summary>
        FirstRow,

        /// <summary>
        /// Last row.
        /// </summary>
        LastRow,

        /// <summary>
        /// Top-left cell.
        /// </summary>
        TopLeftCell,

        /// <summary>
        /// Top-right cell.
        /// </summary>
        TopRightCell,

        /// <summary>
        /// Bottom-left cell.
        /// </summary>
        BottomLeftCell,

        /// <summary>
        /// Bottom-right cell.
        /// </summary>
        BottomRightCell
    }

    /// <summary>
    /// Specifies conditional table style formatting options.
    /// </summary>
    [System.Flags]
    public enum TableStyleOptions
    {
        /// <summary>
        /// Do not apply any conditional formatting.
        /// </summary>
        None = 0,

        /// <summary>
        /// Apply conditional first row formatting.
        /// </summary>
        FirstRow = 1 << 0,

        /// <summary>
        /// Apply conditional last row formatting.
        /// </summary>
        LastRow = 1 << 1,

        /// <summary>
        /// Apply conditional first column formatting.
        /// </summary>
        FirstColumn = 1 << 2,

        /// <summary>
        /// Apply conditional last column formatting.
        /// </summary>
        LastColumn = 1 << 3,

        /// <summary>
        /// Apply conditional banded row formatting.
        /// </summary>
        BandedRows = 1 << 4,

        /// <summary>
        /// Apply conditional banded column formatting.
        /// </summary>
        BandedColumns = 1 << 5,
        /// <summary>
        /// All sets the six bits above: 1 + 2 + 4 + 8 + 16 + 32 = 63. A new option must also be
        /// added to All, or All will leave it out. Options combine with |, e.g. FirstRow |
        /// BandedRows = 1 + 16 = 17. No flag covers the corner-cell formats of
        /// TableStyleFormatType. None is zero, so HasFlag(None) is true for every value; test for
        /// None with equality instead.
        /// </summary>
        All = FirstRow | LastRow | FirstColumn | LastColumn | BandedRows | BandedColumns
    }

    /// <summary>
    /// Specifies a table cell's text direction.
    /// </summary>
    public enum TableCellTextDirection
    {
        /// <summary>
        /// Left-to-right, top-to-bottom.
        /// </summary>
        LeftToRight,

        /// <summary>
        /// Top-to-bottom and is rotated 90 degrees clockwise.
        /// 
        /// The first line of a text sequence entering the cell
        /// will print through the right margin of the cell, and continue downward.
        /// Every character in a cell is rotated.
        /// </summary>
        TopToBottom,

        /// <summary>
        /// Bottom-to-top and is rotated 90 degrees counter-clockwise.
        /// 
        /// The first line of a text sequence entering the cell will print 
        /// through the left margin and continue upward. 
        /// This flows the opposite way of top-to-bottom.
        /// </summary>
        BottomToTop,

        /// <summary>
        /// Top-to-bottom text, with inter-character-based runs of 
        /// Latin text rotated 90 degrees clockwise.
        /// </summary>
        TopToBottomEastAsian,

        /// <summary>
        /// Top-to-bottom text, with only CJK characters rotated 90 degrees clockwise. 
        /// Latin characters are not rotated, and appear such that they read while
        /// tilting the head to the left.
        /// </summary>
        TopToBottomEastAsianLeft
    }

    /// <summary>
    /// Represents a table cell delegate.
    /// 
    /// The provided function should return a ready-to-use <see cref="TableCell"/>
    /// for the provided row and column indices.
    /// </summary>
    public delegate TableCell CreateTableCell(int rowIndex, int columnIndex);
}
