// Stand-in for GemBox.Spreadsheet (not served): cell styles over EPPlus styles, with only the members
// that 015 calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using OfficeOpenXml.Style;

namespace GemBox.Spreadsheet
{
    /// <summary>
    /// A new style holds what is set on it; assigning it to a cell, row or column replaces that target's
    /// alignment, rotation, wrapping, fill and font weight (borders stay). A style read from a target
    /// writes each setting straight to it.
    /// </summary>
    public class CellStyle
    {
        private readonly ExcelStyle _target;
        private readonly List<Action<ExcelStyle>> _settings = new List<Action<ExcelStyle>>();

        public CellStyle()
        {
            FillPattern = new CellFillPattern(this);
            Font = new ExcelFont(this);
        }

        internal CellStyle(ExcelStyle target) : this() { _target = target; }

        public CellFillPattern FillPattern { get; }
        public ExcelFont Font { get; }

        public HorizontalAlignmentStyle HorizontalAlignment
        {
            set { Set(s => s.HorizontalAlignment = (ExcelHorizontalAlignment)Enum.Parse(typeof(ExcelHorizontalAlignment), value.ToString())); }
        }

        public VerticalAlignmentStyle VerticalAlignment
        {
            set { Set(s => s.VerticalAlignment = (ExcelVerticalAlignment)Enum.Parse(typeof(ExcelVerticalAlignment), value.ToString())); }
        }

        /// <summary>Text rotation in degrees.</summary>
        public int Rotation { set { Set(s => s.TextRotation = value); } }

        public bool WrapText { set { Set(s => s.WrapText = value); } }

        internal void Set(Action<ExcelStyle> setting)
        {
            _settings.Add(setting);
            if (_target != null) setting(_target);
        }

        internal void ApplyTo(ExcelStyle target)
        {
            target.HorizontalAlignment = ExcelHorizontalAlignment.General;
            target.VerticalAlignment = ExcelVerticalAlignment.Bottom;
            target.TextRotation = 0;
            target.WrapText = false;
            target.Fill.PatternType = ExcelFillStyle.None;
            target.Font.Bold = false;
            foreach (var setting in _settings) setting(target);
        }
    }

    public class CellFillPattern
    {
        private readonly CellStyle _style;
        internal CellFillPattern(CellStyle style) { _style = style; }

        public void SetSolid(Color color) => SetPattern(FillPatternStyle.Solid, color, color);

        /// <summary>A solid fill shows the foreground colour.</summary>
        public void SetPattern(FillPatternStyle pattern, Color foreground, Color background)
        {
            _style.Set(s =>
            {
                s.Fill.PatternType = pattern == FillPatternStyle.Solid ? ExcelFillStyle.Solid : ExcelFillStyle.None;
                if (pattern == FillPatternStyle.Solid) s.Fill.BackgroundColor.SetColor(foreground);
            });
        }
    }

    public class ExcelFont
    {
        public const int BoldWeight = 700;

        private readonly CellStyle _style;
        internal ExcelFont(CellStyle style) { _style = style; }

        /// <summary>BoldWeight or more is bold.</summary>
        public int Weight { set { _style.Set(s => s.Font.Bold = value >= BoldWeight); } }
    }

    public enum HorizontalAlignmentStyle { General, Left, Center, Right }

    public enum VerticalAlignmentStyle { Top, Center, Bottom }

    public enum FillPatternStyle { None, Solid }
}
