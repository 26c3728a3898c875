// CSS values of the model's colours and borders, used by the HTML block, inline and table writers.
using System;
using System.Globalization;
using System.Text;
using External.Fixed.Structure;

namespace RalsaLin.Document.Html
{
    internal static class HtmlStyleUtility
    {
        /// <summary>The colour as six hex digits, without the '#' (e.g. "FF0000").</summary>
        public static string ColorToRgbString(Color color)
        {
            return color.R.ToString("X2", CultureInfo.InvariantCulture) + color.G.ToString("X2", CultureInfo.InvariantCulture) + color.B.ToString("X2", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// The CSS of the chosen sides of the borders, each side with its own padding (the border's
        /// space, or the given padding when there is one); a side without a border writes nothing.
        /// </summary>
        public static string GetBordersStyle(MultipleBorders borders, Padding? padding, bool left, bool top, bool right, bool bottom, bool writePadding)
        {
            var style = new StringBuilder();
            if (left)
                AppendBorder(style, "left", borders[SingleBorderType.Left], padding?.Left, writePadding);
            if (top)
                AppendBorder(style, "top", borders[SingleBorderType.Top], padding?.Top, writePadding);
            if (right)
                AppendBorder(style, "right", borders[SingleBorderType.Right], padding?.Right, writePadding);
            if (bottom)
                AppendBorder(style, "bottom", borders[SingleBorderType.Bottom], padding?.Bottom, writePadding);
            return style.ToString();
        }

        /// <summary>The CSS of one border side, e.g. "border-left:0.5pt solid #000000;".</summary>
        public static string GetBorderStyle(string side, SingleBorder border)
        {
            var style = new StringBuilder();
            AppendBorder(style, side, border, null, false);
            return style.ToString();
        }

        private static void AppendBorder(StringBuilder style, string side, SingleBorder border, double? padding, bool writePadding)
        {
            if (border.Style == BorderStyle.None)
                return;

            Color color = border.Color.IsEmpty || border.Color.IsAuto ? Color.Black : border.Color;
            style.AppendFormat(CultureInfo.InvariantCulture, "border-{0}:{1}pt {2} #{3};", side, Math.Max(border.Width, 0.25), ToCssBorderStyle(border.Style), ColorToRgbString(color));
            if (writePadding)
                style.AppendFormat(CultureInfo.InvariantCulture, "padding-{0}:{1}pt;", side, padding ?? border.Space);
        }

        private static string ToCssBorderStyle(BorderStyle style)
        {
            switch (style)
            {
                case BorderStyle.Dotted:
                    return "dotted";
                case BorderStyle.Dashed:
                case BorderStyle.DashSmallGap:
                case BorderStyle.DotDash:
                case BorderStyle.DotDotDash:
                    return "dashed";
                case BorderStyle.Double:
                case BorderStyle.Triple:
                case BorderStyle.DoubleWave:
                    return "double";
                case BorderStyle.Outset:
                    return "outset";
                case BorderStyle.Inset:
                    return "inset";
                default:
                    return "solid";
            }
        }
    }
}
