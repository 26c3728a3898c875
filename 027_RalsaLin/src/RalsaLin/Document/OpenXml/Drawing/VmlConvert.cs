/*
 * Converts in both directions between VML attribute text (style strings, insets, colors, opacity,
 * rotation, alt text and type references) and the drawing model's numbers, points, colors and
 * enums. Most readers are lenient: unknown or unparsable text returns a default chosen by the
 * caller or fixed in the method. The writers for position, wrapping style and wrap side throw
 * NotSupportedException through OpenXmlConvert for values they cannot map. Several writers return
 * null when the attribute can be left out. Lengths are read into points, with bare numbers counted
 * as pixels, and fractions can use a 65536-based fixed-point form with an "f" or "fd" suffix.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Text;
using RalsaLin.Document.Drawing;
using DocDrawPoint = RalsaLin.Document.Drawing.Point;

namespace RalsaLin.Document.OpenXml.Drawing
{
    internal static class VmlConvert
    {
        /// <summary>
        /// Number of decimal places kept when lengths are read into points or written back, so
        /// 7.456 becomes 7.46 (subject to the binary value Math.Round actually sees).
        /// </summary>
        internal const int PointDigits = 2;
        /// <summary>
        /// A fresh object with no state, so its reference identity is the only thing that
        /// distinguishes it.
        /// </summary>
        public static readonly object PreservationKey = new object();

        /// <summary>
        /// Anchored with \A and \Z so the whole alt text must match. Singleline lets both groups
        /// span newlines. The greedy Title group extends to the last " - Description: " in the
        /// text, so a title containing that marker is kept whole.
        /// </summary>
        private static readonly Regex altRegex = new Regex("\\ATitle: (?<Title>.*) - Description: (?<Description>.*)\\Z", RegexOptions.ExplicitCapture | RegexOptions.Compiled | RegexOptions.Singleline | RegexOptions.CultureInvariant);

        /// <summary>
        /// The sixteen basic HTML color names, looked up without regard to case, so "red", "RED"
        /// and "Red" all give 0xff0000.
        /// </summary>
        private static readonly IDictionary<string, Color> namedColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase)
        {
            { "Black", new Color(0) }, { "Silver", new Color(0xc0c0c0) }, { "Gray", new Color(0x808080) }, { "White", new Color(0xffffff) }, { "Maroon", new Color(0x800000) }, { "Red", new Color(0xff0000) }, { "Purple", new Color(0x800080) }, { "Fuchsia", new Color(0xff00ff) }, { "Green", new Color(0x008000) }, { "Lime", new Color(0x00ff00) }, { "Olive", new Color(0x808000) }, { "Yellow", new Color(0xffff00) }, { "Navy", new Color(0x000080) }, { "Blue", new Color(0x0000ff) }, { "Teal", new Color(0x008080) }, { "Aqua", new Color(0x00ffff) }
        };

        private static readonly char[] StyleSeparator = new char[] { ';' };

        private static readonly char[] StylePropertySeparator = new char[] { ':' };

        /// <summary>
        /// Used both to split inset lists and to cut a named color at its first comma or space.
        /// </summary>
        private static readonly char[] InsetSeparator = new char[] { ',', ' ' };

        private static readonly char[] PointSeparator = new char[] { ',' };

        /// <summary>
        /// Lazy iterator: nothing is split or appended to styleBuilder until the caller enumerates
        /// the result, and the appending happens during that enumeration. Each "name:value" pair is
        /// yielded trimmed and lower-cased. Entries without a colon are kept verbatim in
        /// styleBuilder, each followed by ';', so they can be written back unchanged. Empty entries
        /// from doubled or trailing ';' are dropped.
        /// </summary>
        public static IEnumerable<KeyValuePair<string, string>> GetStyleProperties(string style, StringBuilder styleBuilder)
        {
            string[] properties = style.Split(StyleSeparator, StringSplitOptions.RemoveEmptyEntries);
            foreach (string property in properties)
            {
                // The count of 2 splits only at the first colon, so a value that itself contains
                // ':' stays whole in parts[1].
                string[] parts = property.Split(StylePropertySeparator, 2);
                if (parts.Length == 2)
                {
                    yield return new KeyValuePair<string, string>(parts[0].Trim().ToLowerInvariant(), parts[1].Trim().ToLowerInvariant());
                }
                else
                {
                    styleBuilder.Append(property).Append(';');
                }
            }
        }

        /// <summary>
        /// Writes "name:value;" with invariant formatting, the same shape GetStyleProperties reads
        /// back.
        /// </summary>
        public static StringBuilder AppendStyleProperty(StringBuilder styleBuilder, string name, string value)
        {
            return styleBuilder.AppendFormat(CultureInfo.InvariantCulture, "{0}:{1};", name, value);
        }

        public static double ToPoint(string length, double @default)
        {
            return Math.Round(ToLengthValue(length, @default), PointDigits);
        }

        /// <summary>
        /// Writes points with a "pt" suffix using invariant "G" formatting, so 10 becomes "10pt"
        /// and 7.5 becomes "7.5pt", never with a culture's comma decimal separator.
        /// </summary>
        public static string FromPoint(double point)
        {
            return Math.Round(point, PointDigits).ToString("G", CultureInfo.InvariantCulture) + "pt";
        }

        /// <summary>
        /// Inside a group the coordinate is written as a unitless pixel count, such as "20" for 15
        /// points if the converter uses 96 px per 72 pt, instead of the "pt" form used for
        /// top-level shapes.
        /// </summary>
        public static string FromPoint(double point, bool isPartOfGroup)
        {
            if (!isPartOfGroup)
            {
                return VmlConvert.FromPoint(point);
            }
            return Math.Round(LengthUnitConverter.Convert(point, LengthUnit.Point, LengthUnit.Pixel), PointDigits).ToString(CultureInfo.InvariantCulture); 
        }
  
        /// <summary>
        /// Reads text as a length in points, treating a bare number as pixels.
        /// </summary>
        private static double ToLengthValue(string length, double @default)
        {
            return ToLengthValue(length, LengthUnit.Pixel, @default);
        }

        public static double ToLengthValue(string length, LengthUnit defaultUnit, double @default)
        {
            double value;
            if (length.Length > 2)
            {
                LengthUnit? unit = ToLengthUnit(length.Substring(length.Length - 2));
                // NumberStyles.Float accepts a sign, decimals and exponents, so "-1.5e1pt" reads
                // as -15 points. The invariant culture keeps "." as the only decimal separator.
                if (unit != null && double.TryParse(length.Substring(0, length.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                {
                    return LengthUnitConverter.Convert(value, unit.Value, LengthUnit.Point);
                }
            }

            if (double.TryParse(length, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
            {
                return LengthUnitConverter.Convert(value, defaultUnit, LengthUnit.Point);
            }

            return @default;
        }

        /// <summary>
        /// Returns null, not 0, when the text is not an integer (for example "" or "auto"), so
        /// callers can tell a missing z-index from an explicit zero.
        /// </summary>
        public static int? ToZIndex(string value)
        {
            int index;
            if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out index))
            {
                return null;
            }
            return index;
        }

        /// <summary>
        /// Matches the unit suffix case-insensitively, so "PT", "pt" and "Pt" are all points. Any
        /// other pair of characters gives null, and the caller then falls back to a bare-number
        /// parse.
        /// </summary>
        private static LengthUnit? ToLengthUnit(string value)
        {
            switch (value.ToUpperInvariant())
            {
                case "CM":
                    return LengthUnit.Centimeter;
                case "MM":
                    return LengthUnit.Millimeter;
                case "IN":
                    return LengthUnit.Inch;
                case "PT":
                    return LengthUnit.Point;
                case "PC":
                    return LengthUnit.Pica;
                case "PX":
                    return LengthUnit.Pixel;
                default:
                    return null;
            }
        }

        /// <summary>
        /// Case-sensitive lookup of a preset shape name. Any name not listed, including "shape",
        /// maps to Custom, which FromShapeType writes back as "shape", so Custom round-trips.
        /// </summary>
        public static ShapeType ToShapeType(string value)
        {
            switch (value)
            {
                case "rect":
                    return ShapeType.Rectangle;
                case "line":
                    return ShapeType.Line;
                case "oval":
                    return ShapeType.Oval;
                case "roundrect":
                    return ShapeType.RoundedRectangle;
                case "rightArrow":
                    return ShapeType.RightArrow;
                case "downArrow":
                    return ShapeType.DownArrow;
                case "leftArrow":
                    return ShapeType.LeftArrow;
                case "upArrow":
                    return ShapeType.UpArrow;
                case "leftRightArrow":
                    return ShapeType.LeftRightArrow;
                case "upDownArrow":
                    return ShapeType.UpDownArrow;
                case "wedgeRectCallout":
                    return ShapeType.RectangularCallout;
                case "wedgeRoundRectCallout":
                    return ShapeType.RoundedRectangularCallout;
                case "wedgeEllipseCallout":
                    return ShapeType.OvalCallout;
                case "homePlate":
                    return ShapeType.PentagonArrow;
                case "trapezoid":
                    return ShapeType.Trapezoid;
                case "parallelogram":
                    return ShapeType.Parallelogram;
                case "diamond":
                    return ShapeType.Diamond;
                case "rtTriangle":
                    return ShapeType.RightTriangle;
                case "triangle":
                    return ShapeType.IsoscelesTriangle;
                case "snip1Rect":
                    return ShapeType.SnipSingleCornerRectangle;
                case "snip2SameRect":
                    return ShapeType.SnipSameSideCornerRectangle;
                case "snip2DiagRect":
                    return ShapeType.SnipDiagonalCornerRectangle;
                case "pentagon":
                    return ShapeType.Pentagon;
                case "hexagon":
                    return ShapeType.Hexagon;
                case "octagon":
                    return ShapeType.Octagon;
                case "flowChartManualInput":
                    return ShapeType.FlowchartManualInput;
                case "flowChartProcess":
                    return ShapeType.FlowchartProcess;
                case "flowChartDecision":
                    return ShapeType.FlowchartDecision;
                default:
                    return ShapeType.Custom;
            }
        }

        /// <summary>
        /// Inverse of ToShapeType for every listed preset. Every other value, Custom included,
        /// becomes the generic "shape" name instead of throwing.
        /// </summary>
        public static string FromShapeType(ShapeType value)
        {
            switch (value)
            {
                case ShapeType.Rectangle:
                    return "rect";
                case ShapeType.Line:
                    return "line";
                case ShapeType.Oval:
                    return "oval";
                case ShapeType.RoundedRectangle:
                    return "roundrect";
                case ShapeType.RightArrow:
                    return "rightArrow";
                case ShapeType.DownArrow:
                    return "downArrow";
                case ShapeType.LeftArrow:
                    return "leftArrow";
                case ShapeType.UpArrow:
                    return "upArrow";
                case ShapeType.LeftRightArrow:
                    return "leftRightArrow";
                case ShapeType.UpDownArrow:
                    return "upDownArrow";
                case ShapeType.RectangularCallout:
                    return "wedgeRectCallout";
                case ShapeType.RoundedRectangularCallout:
                    return "wedgeRoundRectCallout";
                case ShapeType.OvalCallout:
                    return "wedgeEllipseCallout";
                case ShapeType.PentagonArrow:
                    return "homePlate";
                case ShapeType.Trapezoid:
                    return "trapezoid";
                case ShapeType.Parallelogram:
                    return "parallelogram";
                case ShapeType.Diamond:
                    return "diamond";
                case ShapeType.RightTriangle:
                    return "rtTriangle";
                case ShapeType.IsoscelesTriangle:
                    return "triangle";
                case ShapeType.SnipSingleCornerRectangle:
                    return "snip1Rect";
                case ShapeType.SnipSameSideCornerRectangle:
                    return "snip2SameRect";
                case ShapeType.SnipDiagonalCornerRectangle:
                    return "snip2DiagRect";
                case ShapeType.Pentagon:
                    return "pentagon";
                case ShapeType.Hexagon:
                    return "hexagon";
                case ShapeType.Octagon:
                    return "octagon";
                case ShapeType.FlowchartManualInput:
                    return "flowChartManualInput";
                case ShapeType.FlowchartProcess:
                    return "flowChartProcess";
                case ShapeType.FlowchartDecision:
                    return "flowChartDecision";
                default:
                    return "shape";
            }
        }

        /// <summary>
        /// Converts a VmlShapeType element type identifier reference in the format "_x0000_tNN", "_x0000_mNN" or "shapetype_NN"
        /// to an emulated VmlShapeType type identifier.
        /// </summary>
        /// <param name="value">The element's type attribute.</param>
        /// <param name="shapetype">The VmlShapeType element being referenced, if any.</param>
        /// <returns>The type identifier of the shape, if any (otherwise -1).</returns>
        public static int ToShapeTypeCode(string value, VmlShapeType shapetype)
        {
            if (string.IsNullOrEmpty(value))
            {
                return -1;
            }

            // A leading '#' marks a reference to an element id, so "#_x0000_t75" and "_x0000_t75"
            // both yield 75.
            value = value.Trim();
            if (value.StartsWith("#", StringComparison.Ordinal))
            {
                value = value.Substring(1);
            }

            if (value.StartsWith("_x0000_t", StringComparison.Ordinal))
            {
                value = value.Substring("_x0000_t".Length);
                int shapeType;
                // A suffix that is not a plain integer, such as "_x0000_t75a", gives -1 instead of
                // a partial number.
                if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out shapeType))
                {
                    return -1;
                }

                return shapeType;
            }
            else if (value.StartsWith("_x0000_m", StringComparison.Ordinal))
            {
                // For this form the number is not in the reference itself, so the referenced
                // shapetype element's Spt value is used, or -1 when it has none.
                return shapetype.Spt ?? -1;
            }
            else if (value.StartsWith("shapetype_"))
            {
                value = value.Substring("shapetype_".Length);
                int shapeType;
                if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out shapeType))
                {
                    return -1;
                }

                return shapeType;
            }

            return -1;
        }

        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value, HorizontalPositionAnchor @default)
        {
            switch (value)
            {
                case "margin":
                    return HorizontalPositionAnchor.Margin;
                case "page":
                    return HorizontalPositionAnchor.Page;
                case "char":
                    return HorizontalPositionAnchor.Character;
                case "left-margin-area":
                    return HorizontalPositionAnchor.LeftMargin;
                case "right-margin-area":
                    return HorizontalPositionAnchor.RightMargin;
                case "inner-margin-area":
                    // The inner and outer areas are mapped to OutsideMargin and InsideMargin
                    // respectively, and FromHorizontalPositionAnchor uses the same pairing, so a
                    // value read here is written back as the same text.
                    return HorizontalPositionAnchor.OutsideMargin;
                case "outer-margin-area":
                    return HorizontalPositionAnchor.InsideMargin;
                default:
                    return @default;
            }
        }

        /// <summary>
        /// Falls back to Column, which FromHorizontalPositionAnchor writes as "text".
        /// </summary>
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
        {
            return ToHorizontalPositionAnchor(value, HorizontalPositionAnchor.Column);
        }

        public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor value)
        {
            switch (value)
            {
                case HorizontalPositionAnchor.Margin:
                    return "margin";
                case HorizontalPositionAnchor.Page:
                    return "page";
                case HorizontalPositionAnchor.Character:
                    return "char";
                case HorizontalPositionAnchor.LeftMargin:
                // TopLeftCorner has no VML text of its own and is written as the left margin area,
                // so reading the result back gives LeftMargin.
                case HorizontalPositionAnchor.TopLeftCorner:
                    return "left-margin-area";
                case HorizontalPositionAnchor.RightMargin:
                    return "right-margin-area";
                case HorizontalPositionAnchor.OutsideMargin:
                    return "inner-margin-area";
                case HorizontalPositionAnchor.InsideMargin:
                    return "outer-margin-area";
                case HorizontalPositionAnchor.Column:
                    return "text";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Anything other than the five named alignments, including null, is taken as an absolute
        /// offset.
        /// </summary>
        public static HorizontalPositionType ToHorizontalPositionType(string value)
        {
            switch (value)
            {
                case "left":
                    return HorizontalPositionType.Left;
                case "center":
                    return HorizontalPositionType.Center;
                case "right":
                    return HorizontalPositionType.Right;
                case "inside":
                    return HorizontalPositionType.Inside;
                case "outside":
                    return HorizontalPositionType.Outside;
                default:
                    return HorizontalPositionType.Absolute;
            }
        }

        public static string FromHorizontalPositionType(HorizontalPositionType value)
        {
            switch (value)
            {
                case HorizontalPositionType.Left:
                    return "left";
                case HorizontalPositionType.Center:
                    return "center";
                case HorizontalPositionType.Right:
                    return "right";
                case HorizontalPositionType.Inside:
                    return "inside";
                case HorizontalPositionType.Outside:
                    return "outside";
                case HorizontalPositionType.Absolute:
                    return "absolute";
                default:
                    throw NotSupported(value);
            }
        }

        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value, VerticalPositionAnchor @default)
        {
            switch (value)
            {
                case "margin":
                    return VerticalPositionAnchor.Margin;
                case "page":
                    return VerticalPositionAnchor.Page;
                case "line":
                    return VerticalPositionAnchor.Line;
                case "top-margin-area":
                    return VerticalPositionAnchor.TopMargin;
                case "bottom-margin-area":
                    return VerticalPositionAnchor.BottomMargin;
                case "inner-margin-area":
                    return VerticalPositionAnchor.InsideMargin;
                case "outer-margin-area":
                    return VerticalPositionAnchor.OutsideMargin;
                default:
                    return @default;
            }
        }

        /// <summary>
        /// Falls back to Paragraph, which FromVerticalPositionAnchor writes as "text".
        /// </summary>
        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
        {
            return ToVerticalPositionAnchor(value, VerticalPositionAnchor.Paragraph);
        }

        public static string FromVerticalPositionAnchor(VerticalPositionAnchor value)
        {
            switch (value)
            {
                case VerticalPositionAnchor.Margin:
                    return "margin";
                case VerticalPositionAnchor.Page:
                    return "page";
                case VerticalPositionAnchor.Line:
                    return "line";
                case VerticalPositionAnchor.TopMargin:
                // TopLeftCorner is written as the top margin area, so reading the result back
                // gives TopMargin.
                case VerticalPositionAnchor.TopLeftCorner:
                    return "top-margin-area";
                case VerticalPositionAnchor.BottomMargin:
                    return "bottom-margin-area";
                case VerticalPositionAnchor.InsideMargin:
                    return "inner-margin-area";
                case VerticalPositionAnchor.OutsideMargin:
                    return "outer-margin-area";
                case VerticalPositionAnchor.Paragraph:
                    return "text";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Anything other than the five named alignments, including null, is taken as an absolute
        /// offset.
        /// </summary>
        public static VerticalPositionType ToVerticalPositionType(string value)
        {
            switch (value)
            {
                case "top":
                    return VerticalPositionType.Top;
                case "center":
                    return VerticalPositionType.Center;
                case "bottom":
                    return VerticalPositionType.Bottom;
                case "inside":
                    return VerticalPositionType.Inside;
                case "outside":
                    return VerticalPositionType.Outside;
                default:
                    return VerticalPositionType.Absolute;
            }
        }

        public static string FromVerticalPositionType(VerticalPositionType value)
        {
            switch (value)
            {
                case VerticalPositionType.Top:
                    return "top";
                case VerticalPositionType.Center:
                    return "center";
                case VerticalPositionType.Bottom:
                    return "bottom";
                case VerticalPositionType.Inside:
                    return "inside";
                case VerticalPositionType.Outside:
                    return "outside";
                case VerticalPositionType.Absolute:
                    return "absolute";
                default:
                    throw NotSupported(value);
            }
        }

        public static TextWrappingStyle ToTextWrappingStyle(string value, TextWrappingStyle @default)
        {
            switch (value)
            {
                case "square":
                    return TextWrappingStyle.Square;
                case "through":
                    return TextWrappingStyle.Through;
                case "tight":
                    return TextWrappingStyle.Tight;
                case "topAndBottom":
                    return TextWrappingStyle.TopAndBottom;
                default:
                    return @default;
            }
        }

        public static string FromTextWrappingStyle(TextWrappingStyle value)
        {
            switch (value)
            {
                case TextWrappingStyle.Square:
                    return "square";
                case TextWrappingStyle.Through:
                    return "through";
                case TextWrappingStyle.Tight:
                    return "tight";
                case TextWrappingStyle.TopAndBottom:
                    return "topAndBottom";
                // Both styles are written as "none", so this text alone does not record which of
                // the two it was. Reading "none" back through ToTextWrappingStyle returns the
                // caller's default.
                case TextWrappingStyle.BehindText:
                case TextWrappingStyle.InFrontOfText:
                    return "none";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Unknown or missing text means text wraps on both sides.
        /// </summary>
        public static WrapTextType ToWrapTextType(string value)
        {
            switch (value)
            {
                case "largest":
                    return WrapTextType.Largest;
                case "left":
                    return WrapTextType.Left;
                case "right":
                    return WrapTextType.Right;
                default:
                    return WrapTextType.Both;
            }
        }

        public static string FromWrapTextType(WrapTextType value)
        {
            switch (value)
            {
                case WrapTextType.Largest:
                    return "largest";
                case WrapTextType.Left:
                    return "left";
                case WrapTextType.Right:
                    return "right";
                case WrapTextType.Both:
                    return "both";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Collapses the middle and bottom variants, including the baseline forms, to Center or
        /// Bottom. Every other value, such as "top-center" or null, reads as Top.
        /// </summary>
        public static VerticalAlignment ToVerticalAlignment(string value)
        {
            switch (value)
            {
                case "middle":
                case "middle-center":
                    return VerticalAlignment.Center;
                case "bottom":
                case "bottom-center":
                case "bottom-baseline":
                case "bottom-center-baseline":
                    return VerticalAlignment.Bottom;
                default:
                    return VerticalAlignment.Top;
            }
        }

        /// <summary>
        /// Writes only the three base words, so "bottom-baseline" read in is written back as
        /// "bottom".
        /// </summary>
        public static string FromVerticalAlignment(VerticalAlignment value)
        {
            switch (value)
            {
                case VerticalAlignment.Center:
                    return "middle";
                case VerticalAlignment.Bottom:
                    return "bottom";
                default:
                    return "top";
            }
        }

        /// <summary>
        /// Reads up to four comma- or space-separated lengths in the order left, top, right,
        /// bottom. Missing or unreadable entries keep the matching side of
        /// TextBoxFormat.DefaultInternalMargin. For example "7.2pt,,7.2pt" sets left and right and
        /// leaves top and bottom at their defaults.
        /// </summary>
        public static Padding ToInternalMargin(string inset)
        {
            // Without this step a list written as "a, b" would split into an empty entry between
            // the comma and the space, shifting every later side by one position.
            inset = inset.Replace(", ", ",");
            // The limit of 4 leaves any extra text inside the fourth entry, where it usually fails
            // to parse and the bottom default is used.
            var insets = inset.Split(InsetSeparator, 4);
            var defaultMargin = TextBoxFormat.DefaultInternalMargin;
            if (insets == null || insets.Length == 0)
            {
                return defaultMargin;
            }

            return new Padding(
                insets.Length > 0 ? ToLengthValue(insets[0], defaultMargin.Left) : defaultMargin.Left,
                insets.Length > 1 ? ToLengthValue(insets[1], defaultMargin.Top) : defaultMargin.Top,
                insets.Length > 2 ? ToLengthValue(insets[2], defaultMargin.Right) : defaultMargin.Right,
                insets.Length > 3 ? ToLengthValue(insets[3], defaultMargin.Bottom) : defaultMargin.Bottom);
        }

        /// <summary>
        /// Always writes all four sides in points, in the same left, top, right, bottom order
        /// ToInternalMargin reads.
        /// </summary>
        public static string FromInternalMargin(Padding padding)
        {
            return FromPoint(padding.Left) + "," + FromPoint(padding.Top) + "," + FromPoint(padding.Right) + "," + FromPoint(padding.Bottom);
        }

        public static Color ToColor(string color, Color @default)
        {
            if (string.IsNullOrEmpty(color))
            {
                return @default;
            }

            if (color.Length > 1 && color[0] == '#')
            {
                color = color.Substring(1);
                if (color.Length == 3)
                {
                    // Each digit of the short form is doubled, so "f80" becomes "ff8800".
                    color = new String(color[0], 2) + new String(color[1], 2) + new String(color[2], 2);
                }
                // After expansion anything under six digits, such as "#12345", is rejected. Longer
                // text is passed on to OpenXmlConvert unchanged.
                if (color.Length < 6)
                {
                    return @default;
                }

                return OpenXmlConvert.ToColor(color, false);
            }

            Color namedColor;
            // Only the text before the first comma or space is looked up, so "red 1" and "red,1"
            // both resolve to Red.
            if (!namedColors.TryGetValue(color.Split(InsetSeparator)[0], out namedColor))
            {
                return @default;
            }
            return namedColor;
        }

        public static string FromColor(Color color)
        {
            // Null tells the caller to leave the color attribute out instead of writing an empty
            // color.
            if (color.IsEmpty)
            {
                return null;
            }

            return "#" + OpenXmlConvert.FromColor(color, false);
        }

        public static double ToPercent(string text, double @default)
        {
            if (string.IsNullOrEmpty(text))
            {
                return @default;
            }

            double value;
            if (text.EndsWith("%", StringComparison.OrdinalIgnoreCase))
            {
                if (!double.TryParse(text.Substring(0, text.Length - 1), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                {
                    return @default;
                }
                return value / 100D;
            }

            if (text.EndsWith("f", StringComparison.OrdinalIgnoreCase))
            {
                if (!double.TryParse(text.Substring(0, text.Length - 1), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                {
                    return @default;
                }
                return value / 65536D;
            }

            if (!double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
            {
                return @default;
            }
            return value;
        }

        /// <summary>
        /// Values that survive rounding to two decimals are written as plain numbers, so 0.5 gives
        /// "0.5". Any other value is written in the 65536 fixed-point form: 1/3 gives
        /// Math.Round(21845.33) = 21845, so "21845f". ToPercent reads both forms back.
        /// </summary>
        public static string FromPercent(double value)
        {
            double rounded = Math.Round(value, 2);
            if (rounded == value)
            {
                return rounded.ToString(CultureInfo.InvariantCulture);
            }
            return ((int)Math.Round(value * 65536D)).ToString(CultureInfo.InvariantCulture) + "f";
        }

        public static byte ToOpacity(string opacity, byte @default)
        {
            // The byte default is turned into a fraction so ToPercent can return it unchanged,
            // then the result is scaled back to 0–255. The cast truncates, so "50%" gives 0.5 ×
            // 255 = 127.5 and becomes 127.
            return (byte)(ToPercent(opacity, (double)@default / 255D) * 255D);
        }

        /// <summary>
        /// An absent or unreadable opacity means fully opaque, 255.
        /// </summary>
        public static byte ToOpacity(string opacity)
        {
            return ToOpacity(opacity, (byte)255);
        }

        /// <summary>
        /// 255 becomes 1 and is written "1". 128 becomes 0.50196…, which does not survive
        /// two-decimal rounding, so it is written as 8388608/255 ≈ 32896.50 rounded to "32897f".
        /// </summary>
        public static string FromOpacity(byte a)
        {
            return FromPercent((double)a / 255D);
        }

        /// <summary>
        /// Splits alt text into title and description. "Title: A - Description: B" gives both
        /// parts. Text that only starts with "Title: " gives a title. Anything else becomes the
        /// description. Null or empty alt gives null, not an empty metadata object.
        /// </summary>
        public static DrawingMetadata ReadMetadata(string alt)
        {
            if (string.IsNullOrEmpty(alt))
            {
                return null;
            }

            var match = altRegex.Match(alt);
            if (match.Success)
            {
                return new DrawingMetadata()
                {
                    Title = match.Groups["Title"].Value,
                    Description = match.Groups["Description"].Value
                };
            }
            else if (alt.StartsWith("Title: ", StringComparison.Ordinal))
            {
                return new DrawingMetadata()
                {
                    Title = alt.Substring("Title: ".Length)
                };
            }
            else
            {
                return new DrawingMetadata()
                {
                    Description = alt
                };
            }
        }

        /// <summary>
        /// Inverse of ReadMetadata. Returns null when both parts are empty so the attribute can be
        /// omitted. A lone title is prefixed with "Title: " so it reads back as a title, and a lone
        /// description is written as bare text.
        /// </summary>
        public static string WriteMetadata(DrawingMetadata metadata)
        {
            if (string.IsNullOrEmpty(metadata.Title) && string.IsNullOrEmpty(metadata.Description))
            {
                return null;
            }
            else if (string.IsNullOrEmpty(metadata.Description))
            {
                return string.Format(CultureInfo.InvariantCulture, "Title: {0}", metadata.Title);
            }
            else if (string.IsNullOrEmpty(metadata.Title))
            {
                return metadata.Description;
            }

            return string.Format(CultureInfo.InvariantCulture, "Title: {0} - Description: {1}", metadata.Title, metadata.Description);
        }

        /// <summary>
        /// Reads rotation in degrees, where an "fd" suffix means 65536ths of a degree: "5898240fd"
        /// gives 90. Negative angles are moved into the positive range, so "-90" gives 270. Text
        /// that is not an integer after the suffix is removed, such as "22.5", gives 0.
        /// </summary>
        public static double ReadRotation(string rotation)
        {
            bool fd = false;
            if (rotation.EndsWith("fd", StringComparison.OrdinalIgnoreCase))
            {
                fd = true;
                rotation = rotation.Substring(0, rotation.Length - 2);
            }

            int rawValue;
            if (int.TryParse(rotation, NumberStyles.Integer, CultureInfo.InvariantCulture, out rawValue))
            {
                double value = fd ? rawValue / 65536D : rawValue;
                if (value < 0D)
                {
                    value = 360D + value;
                }
                return value;
            }
            return 0D;
        }

        /// <summary>
        /// Returns null for no rotation so the attribute can be omitted. Angles above 180 are
        /// written as negatives, so 270 becomes "-90", which ReadRotation turns back into 270.
        /// </summary>
        public static string WriteRotation(double rotation)
        {
            if (rotation == 0D)
            {
                return null;
            }

            if (rotation > 180D)
            {
                rotation = rotation - 360D;
            }

            int value = (int)rotation;
            string unit = string.Empty;
            // A fractional angle cannot be stored as whole degrees, so it is scaled to 65536ths:
            // 22.5 × 65536 = 1474560, written "1474560fd".
            if (value != rotation)
            {
                value = (int)(rotation * 65536D);
                unit = "fd";
            }

            return value.ToString(CultureInfo.InvariantCulture) + unit;
        }

        /// <summary>
        /// Returns null when neither flip is set so the attribute can be left out.
        /// </summary>
        public static string WriteFlip(bool flipH, bool flipV)
        {
            if (flipH & flipV)
            {
                return "x y";
            }

            if (flipH)
            {
                return "x";
            }

            if (flipV)
            {
                return "y";
            }

            return null;
        }

        public static DocDrawPoint ReadPoint(string point, DocDrawPoint @default)
        {
            if (point == null)
            {
                return @default;
            }

            var values = point.Split(PointSeparator, StringSplitOptions.RemoveEmptyEntries);
            double x = values != null && values.Length > 0 ? ToPoint(values[0], @default.X) : @default.X;
            double y = values != null && values.Length > 1 ? ToPoint(values[1], @default.Y) : @default.Y;
            return new DocDrawPoint(x, y);
        }

        /// <summary>
        /// Writes "x,y" with the "pt" suffix for top-level shapes, or as unitless pixel values
        /// inside a group, following FromPoint.
        /// </summary>
        public static string WritePoint(DocDrawPoint point, bool isPartOfGroup = false)
        {
            return VmlConvert.FromPoint(point.X, isPartOfGroup) + "," + VmlConvert.FromPoint(point.Y, isPartOfGroup);
        }

        /// <summary>
        /// Only these three open outlines count as not closed. Every other name, including unknown
        /// ones and null, counts as closed.
        /// </summary>
        public static bool IsShapeClosed(string shapeName)
        {
            switch (shapeName)
            {
                case "line":
                case "polyline":
                case "curve":
                    return false;
                default:
                    return true;
            }
        }

        /// <summary>
        /// The stored value holds half the model's brightness, so it is doubled: "16384f" reads as
        /// 0.25 and gives 0.5. Empty or unreadable text gives 0.
        /// </summary>
        public static float ToBrightness(string text)
        {
            return (float)Math.Round(VmlConvert.ToPercent(text, 0D) * 2, 2, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// Halves the brightness before writing, the inverse of the doubling in ToBrightness.
        /// </summary>
        public static string FromBrightness(float brightness)
        {
            return VmlConvert.FromPercent(brightness / 2f);
        }

        public static float ToContrast(string text)
        {
            // The stored value is the model's contrast plus one, so "1.5" reads as 0.5. Empty or
            // unreadable text is read as 1 and so gives 0, no change.
            return (float)Math.Round(VmlConvert.ToPercent(text, 1D) - 1, 2, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// Adds the offset of one back, so a model contrast of 0.5 is written "1.5".
        /// </summary>
        public static string FromContrast(float contrast)
        {
            return VmlConvert.FromPercent(contrast + 1f);
        }

        /// <summary>
        /// Unknown or missing text gives Medium, the same as "medium".
        /// </summary>
        public static LineEndLength ToLineEndLength(string value)
        {
            switch (value)
            {
                case "short":
                    return LineEndLength.Small;
                case "medium":
                    return LineEndLength.Medium;
                case "long":
                    return LineEndLength.Large;
                default:
                    return LineEndLength.Medium;
            }
        }

        /// <summary>
        /// Unknown or missing text gives Medium, the same as "medium".
        /// </summary>
        public static LineEndWidth ToLineEndWidth(string value)
        {
            switch (value)
            {
                case "narrow":
                    return LineEndWidth.Small;
                case "medium":
                    return LineEndWidth.Medium;
                case "wide":
                    return LineEndWidth.Large;
                default:
                    return LineEndWidth.Medium;
            }
        }

        /// <summary>
        /// The VML names differ from the model's, for example "classic" maps to Stealth and "block"
        /// to Triangle. Unknown text gives no line end.
        /// </summary>
        public static LineEndType ToLineEndType(string value)
        {
            switch (value)
            {
                case "open":
                    return LineEndType.Arrow;
                case "diamond":
                    return LineEndType.Diamond;
                case "oval":
                    return LineEndType.Oval;
                case "classic":
                    return LineEndType.Stealth;
                case "block":
                    return LineEndType.Triangle;
                case "none":
                default:
                    return LineEndType.None;
            }
        }

        /// <summary>
        /// Turns the rejected value into invariant text and uses T's type name, so an unmapped
        /// HorizontalPositionType is reported under the name "HorizontalPositionType".
        /// </summary>
        private static NotSupportedException NotSupported<T>(T value)
        {
            return NotSupported<T>(Convert.ToString(value, CultureInfo.InvariantCulture));
        }

        private static NotSupportedException NotSupported<T>(string value)
        {
            return NotSupported(typeof(T).Name, value);
        }

        /// <summary>
        /// All three overloads end here, so every unsupported-value exception in this class is
        /// built by OpenXmlConvert.NotSupported.
        /// </summary>
        private static NotSupportedException NotSupported(string valueType, string value)
        {
            return OpenXmlConvert.NotSupported(valueType, value);
        }
    }
}
