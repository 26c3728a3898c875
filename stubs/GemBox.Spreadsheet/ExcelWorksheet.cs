// Stand-in for GemBox.Spreadsheet (not served): a sheet, its rows, columns, cells and ranges, over
// an EPPlus sheet. Indexes are 0-based here, 1-based in EPPlus. Only the members that 015 calls.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using OfficeOpenXml;
using OfficeOpenXml.Style;
using Sheet = OfficeOpenXml.ExcelWorksheet;

namespace GemBox.Spreadsheet
{
    public class ExcelWorksheet
    {
        internal readonly Sheet Sheet;

        internal ExcelWorksheet(Sheet sheet)
        {
            Sheet = sheet;
            Columns = new ExcelColumnCollection(this);
            Rows = new ExcelRowCollection(this);
            Pictures = new ExcelPictureCollection(this);
        }

        public string Name { get => Sheet.Name; set => Sheet.Name = value; }
        public ExcelColumnCollection Columns { get; }
        public ExcelRowCollection Rows { get; }
        public ExcelPictureCollection Pictures { get; }
        public CellRange Cells => new CellRange(this, 0, 0, ExcelPackage.MaxRows - 1, ExcelPackage.MaxColumns - 1);

        /// <summary>Freezes the rows above and the columns left of the panes' first cell.</summary>
        public WorksheetPanes Panes
        {
            set { Sheet.View.FreezePanes(value.FrozenRows + 1, value.FrozenColumns + 1); }
        }

        internal ExcelRange Range(int row, int column) => Sheet.Cells[row + 1, column + 1];

        /// <summary>
        /// NumberOfRows sheet rows from StartRow, NumberOfColumns columns from A. With ColumnHeaders the
        /// first of them names the columns; else columns are named by their letters. Empty cells give
        /// DBNull; Resolution Text gives string columns holding each cell's text.
        /// </summary>
        public DataTable CreateDataTable(CreateDataTableOptions options)
        {
            var table = new DataTable(Name);
            var asText = options.Resolution == ColumnTypeResolution.Text;
            var first = options.StartRow;
            for (int c = 0; c < options.NumberOfColumns; c++)
            {
                var name = ExcelCellBase.GetAddress(1, c + 1).TrimEnd('1');
                if (options.ColumnHeaders)
                {
                    var header = Range(first, c).Text;
                    if (header != "" && !table.Columns.Contains(header)) name = header;
                }
                table.Columns.Add(name, asText ? typeof(string) : typeof(object));
            }
            if (options.ColumnHeaders) first++;
            for (int r = first; r < options.StartRow + options.NumberOfRows; r++)
            {
                var row = table.NewRow();
                for (int c = 0; c < options.NumberOfColumns; c++)
                {
                    var cell = Range(r, c);
                    if (cell.Value != null) row[c] = asText ? (object)cell.Text : cell.Value;
                }
                table.Rows.Add(row);
            }
            return table;
        }

        /// <summary>Writes the column names (with ColumnHeaders) then the rows from StartRow, column A on; DBNull leaves a cell empty.</summary>
        public void InsertDataTable(DataTable table, InsertDataTableOptions options)
        {
            var r = options.StartRow;
            if (options.ColumnHeaders)
            {
                for (int c = 0; c < table.Columns.Count; c++) Range(r, c).Value = table.Columns[c].ColumnName;
                r++;
            }
            foreach (DataRow row in table.Rows)
            {
                for (int c = 0; c < table.Columns.Count; c++)
                    if (!(row[c] is DBNull)) Range(r, c).Value = row[c];
                r++;
            }
        }
    }

    public class CreateDataTableOptions
    {
        public bool ColumnHeaders { get; set; }
        public int StartRow { get; set; }
        public int NumberOfColumns { get; set; }
        public int NumberOfRows { get; set; }
        public ColumnTypeResolution Resolution { get; set; }
    }

    /// <summary>Object columns hold the cells' values; Text (2, what 015 passes) string columns holding their text.</summary>
    public enum ColumnTypeResolution { Object = 0, Text = 2 }

    public class InsertDataTableOptions
    {
        public bool ColumnHeaders { get; set; }
        public int StartRow { get; set; }
    }

    public class ExcelColumnCollection
    {
        private readonly ExcelWorksheet _sheet;
        internal ExcelColumnCollection(ExcelWorksheet sheet) { _sheet = sheet; }

        public int Count => _sheet.Sheet.Dimension?.End.Column ?? 0;
        public ExcelColumn this[int index] => new ExcelColumn(_sheet, index);
        /// <summary>A column by its letters, e.g. "C".</summary>
        public ExcelColumn this[string name] => new ExcelColumn(_sheet, new ExcelAddress(name + "1").Start.Column - 1);
    }

    public class ExcelRowCollection
    {
        private readonly ExcelWorksheet _sheet;
        internal ExcelRowCollection(ExcelWorksheet sheet) { _sheet = sheet; }

        public int Count => _sheet.Sheet.Dimension?.End.Row ?? 0;
        public ExcelRow this[int index] => new ExcelRow(_sheet, index);
    }

    public class ExcelColumn
    {
        private readonly ExcelWorksheet _sheet;
        internal readonly int Index;
        internal ExcelColumn(ExcelWorksheet sheet, int index) { _sheet = sheet; Index = index; }

        private OfficeOpenXml.ExcelColumn Column => _sheet.Sheet.Column(Index + 1);

        public CellRange Cells => new CellRange(_sheet, 0, Index, ExcelPackage.MaxRows - 1, Index);

        /// <summary>In 1/256 of a character's width.</summary>
        public int Width { get => (int)Math.Round(Column.Width * 256); set => Column.Width = value / 256.0; }

        public CellStyle Style { set => value.ApplyTo(Column.Style); }

        public void AutoFit() => Column.AutoFit();

        /// <summary>Fits the width to the cells of the rows from first to last, times scaling.</summary>
        public void AutoFit(double scaling, ExcelRow first, ExcelRow last)
        {
            _sheet.Sheet.Cells[first.Index + 1, Index + 1, last.Index + 1, Index + 1].AutoFitColumns();
            Column.Width *= scaling;
        }
    }

    public class ExcelRow
    {
        private readonly ExcelWorksheet _sheet;
        internal readonly int Index;
        internal ExcelRow(ExcelWorksheet sheet, int index) { _sheet = sheet; Index = index; }

        private OfficeOpenXml.ExcelRow Row => _sheet.Sheet.Row(Index + 1);

        /// <summary>In twentieths of a point.</summary>
        public int Height { get => (int)Math.Round(Row.Height * 20); set => Row.Height = value / 20.0; }

        public CellStyle Style { get => new CellStyle(Row.Style); set => value.ApplyTo(Row.Style); }
    }

    public class ExcelCell
    {
        private readonly ExcelRange _cell;
        internal ExcelCell(ExcelRange cell) { _cell = cell; }

        public object Value { get => _cell.Value; set => _cell.Value = value; }

        public CellStyle Style { get => new CellStyle(_cell.Style); set => value.ApplyTo(_cell.Style); }

        public void SetBorders(MultipleBorders borders, Color color, LineStyle lineStyle)
        {
            CellRange.SetBorder(_cell.Style.Border, borders, color, lineStyle);
        }
    }

    /// <summary>A rectangle of cells, enumerated row by row; the indexer counts the same way.</summary>
    public class CellRange : IEnumerable<ExcelCell>
    {
        private readonly ExcelWorksheet _sheet;
        private readonly int _row1, _col1, _row2, _col2;

        internal CellRange(ExcelWorksheet sheet, int row1, int col1, int row2, int col2)
        {
            _sheet = sheet; _row1 = row1; _col1 = col1; _row2 = row2; _col2 = col2;
        }

        private ExcelRange Range => _sheet.Sheet.Cells[_row1 + 1, _col1 + 1, _row2 + 1, _col2 + 1];

        public ExcelCell this[int index]
        {
            get
            {
                var width = _col2 - _col1 + 1;
                return new ExcelCell(_sheet.Range(_row1 + index / width, _col1 + index % width));
            }
        }

        /// <summary>The range from cell first to cell last, by their names (e.g. "A1", "C4").</summary>
        public CellRange GetSubrange(string first, string last)
        {
            var address = new ExcelAddress(first + ":" + last);
            return new CellRange(_sheet, address.Start.Row - 1, address.Start.Column - 1, address.End.Row - 1, address.End.Column - 1);
        }

        public bool Merged { get => Range.Merge; set => Range.Merge = value; }

        /// <summary>Outside borders on the range's edges, Horizontal and Vertical between its cells.</summary>
        public void SetBorders(MultipleBorders borders, Color color, LineStyle lineStyle)
        {
            var h = (borders & MultipleBorders.Horizontal) != 0;
            var v = (borders & MultipleBorders.Vertical) != 0;
            for (int r = _row1; r <= _row2; r++)
                for (int c = _col1; c <= _col2; c++)
                {
                    MultipleBorders sides = 0;
                    if (r == _row1 ? (borders & MultipleBorders.Top) != 0 : h) sides |= MultipleBorders.Top;
                    if (r == _row2 ? (borders & MultipleBorders.Bottom) != 0 : h) sides |= MultipleBorders.Bottom;
                    if (c == _col1 ? (borders & MultipleBorders.Left) != 0 : v) sides |= MultipleBorders.Left;
                    if (c == _col2 ? (borders & MultipleBorders.Right) != 0 : v) sides |= MultipleBorders.Right;
                    SetBorder(_sheet.Range(r, c).Style.Border, sides, color, lineStyle);
                }
        }

        internal static void SetBorder(Border border, MultipleBorders sides, Color color, LineStyle lineStyle)
        {
            var style = lineStyle == LineStyle.Thin ? ExcelBorderStyle.Thin : ExcelBorderStyle.None;
            foreach (var side in new[] { (MultipleBorders.Top, border.Top), (MultipleBorders.Bottom, border.Bottom),
                                         (MultipleBorders.Left, border.Left), (MultipleBorders.Right, border.Right) })
                if ((sides & side.Item1) != 0)
                {
                    side.Item2.Style = style;
                    side.Item2.Color.SetColor(color);
                }
        }

        public IEnumerator<ExcelCell> GetEnumerator()
        {
            for (int r = _row1; r <= _row2; r++)
                for (int c = _col1; c <= _col2; c++)
                    yield return new ExcelCell(_sheet.Range(r, c));
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    [Flags]
    public enum MultipleBorders { Top = 1, Bottom = 2, Left = 4, Right = 8, Outside = 15, Horizontal = 16, Vertical = 32 }

    public enum LineStyle { None, Thin }

    /// <summary>Panes frozen above FrozenRows rows and left of FrozenColumns columns.</summary>
    public class WorksheetPanes
    {
        internal readonly int FrozenColumns, FrozenRows;

        public WorksheetPanes(PanesState state, int frozenColumns, int frozenRows, string topLeftCell, PanePosition activePane)
        {
            FrozenColumns = frozenColumns;
            FrozenRows = frozenRows;
        }
    }

    public enum PanesState { Frozen }

    public enum PanePosition { TopLeft, TopRight, BottomLeft, BottomRight }
}
