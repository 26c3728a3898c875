/*
 * Holds a column's requested width, Auto by default, and the width calculated for it, which stays
 * 0 until assigned; Column.ActualWidth reads the latter.
 */
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;
namespace External.Rendering.DocumentObjectModel.Tables
{
    using System.Diagnostics;

    using External.Rendering.DocumentObjectModel;

    [DebuggerDisplay("Width = {Width}, CalculatedWidth = {CalculatedWidth}")]
    internal sealed class ColumnFormat
    {
        public Width Width { get; set; }

        public double CalculatedWidth { get; set; }

        public ColumnFormat()
        {
            Width = Width.Auto;
            CalculatedWidth = 0;
        }
    }
}
