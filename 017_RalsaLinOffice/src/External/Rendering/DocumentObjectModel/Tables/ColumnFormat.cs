/*
 * Pairs a column's requested width, automatic by default, with the calculated width, which starts
 * at 0 and is what Column.ActualWidth returns.
 */
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("Width = {Width}, CalculatedWidth = {CalculatedWidth}")]
    internal sealed class ColumnFormat
    {
        public ColumnFormat()
        {
            this.Width = External.Rendering.DocumentObjectModel.Width.Auto;
            this.CalculatedWidth = 0;
        }

        public Width Width { get; set; }
        public double CalculatedWidth { get; set; }
    }
}
