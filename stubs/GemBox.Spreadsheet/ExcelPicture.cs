// Stand-in for GemBox.Spreadsheet (not served): pictures of a sheet over EPPlus drawings, with only
// the members that 015 calls.
using System.IO;
using OfficeOpenXml;
using OfficeOpenXml.Drawing;

namespace GemBox.Spreadsheet
{
    public class ExcelPictureCollection
    {
        private const int EmuPerPixel = 9525;
        private readonly ExcelWorksheet _sheet;
        internal ExcelPictureCollection(ExcelWorksheet sheet) { _sheet = sheet; }

        private OfficeOpenXml.Drawing.ExcelPicture AddFile(string path) =>
            _sheet.Sheet.Drawings.AddPicture("Picture " + (_sheet.Sheet.Drawings.Count + 1), new FileInfo(path));

        /// <summary>The picture stretched from one cell corner (plus its offsets, in pixels) to another.</summary>
        public ExcelPicture Add(string path, AnchorCell from, AnchorCell to)
        {
            var picture = AddFile(path);
            picture.EditAs = eEditAs.TwoCell;
            Place(picture.From, from);
            Place(picture.To, to);
            return new ExcelPicture(picture);
        }

        /// <summary>The picture at a cell (e.g. "B3"), width and height in pixels.</summary>
        public ExcelPicture Add(string path, string position, double width, double height, LengthUnit unit)
        {
            var picture = AddFile(path);
            var cell = new ExcelAddress(position).Start;
            picture.SetPosition(cell.Row - 1, 0, cell.Column - 1, 0);
            picture.SetSize((int)width, (int)height);
            return new ExcelPicture(picture);
        }

        private static void Place(ExcelDrawing.ExcelPosition position, AnchorCell anchor)
        {
            position.Column = anchor.Column.Index;
            position.Row = anchor.Row.Index;
            position.ColumnOff = (int)(anchor.ColumnOffset * EmuPerPixel);
            position.RowOff = (int)(anchor.RowOffset * EmuPerPixel);
        }
    }

    public class AnchorCell
    {
        internal readonly ExcelColumn Column;
        internal readonly ExcelRow Row;
        internal readonly double ColumnOffset, RowOffset;

        public AnchorCell(ExcelColumn column, ExcelRow row, double columnOffset, double rowOffset)
        {
            Column = column; Row = row; ColumnOffset = columnOffset; RowOffset = rowOffset;
        }
    }

    public class ExcelPicture
    {
        internal ExcelPicture(ExcelDrawing drawing) { Position = new ExcelDrawingPosition(drawing); }

        public ExcelDrawingPosition Position { get; }
    }

    public class ExcelDrawingPosition
    {
        private readonly ExcelDrawing _drawing;
        internal ExcelDrawingPosition(ExcelDrawing drawing) { _drawing = drawing; }

        public PositioningMode Mode
        {
            set
            {
                _drawing.EditAs = value == PositioningMode.MoveAndSize ? eEditAs.TwoCell
                                : value == PositioningMode.Move ? eEditAs.OneCell : eEditAs.Absolute;
            }
        }
    }

    /// <summary>With the cells: moved and sized, moved only, or neither.</summary>
    public enum PositioningMode { MoveAndSize, Move, FreeFloating }

    public enum LengthUnit { Pixel }
}
