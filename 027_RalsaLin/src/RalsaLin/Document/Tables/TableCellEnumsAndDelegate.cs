/*
 * Declares a factory delegate that builds a table cell from a row index and a column index, along
 * with enums for table width units and cell text direction.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Tables
{
    public delegate TableCell CreateTableCell(int rowIndex, int columnIndex);

    public enum TableWidthUnit
    {
        Auto,
        Point,
        Percentage,
        Undefined,
    }

    public enum TableCellTextDirection
    {
        LeftToRight,
        TopToBottom,
        BottomToTop,
        TopToBottomEastAsian,
        TopToBottomEastAsianLeft,
    }
}
