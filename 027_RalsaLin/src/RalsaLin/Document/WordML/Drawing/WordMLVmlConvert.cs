using System.Collections.Generic;
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Text;
using RalsaLin.Document.Drawing;
namespace RalsaLin.Document.WordML.Drawing
{
    internal static class WordMLVmlConvert
    {
        /// <summary>
        /// Decimal places kept when lengths are read by ToPoint and written by FromPoint, so 10.126
        /// points is stored and written as 10.13.
        /// </summary>
        internal const int PointDigits = 2;
        /// <summary>
        /// Has no value of its own; only its reference identity can tell it apart from other keys.
        /// </summary>
        public static readonly object PreservationKey = new object();
        /// <summary>
        /// Anchored to the whole string, with Singleline so either part may span lines. The greedy
        /// Title group takes up to the last " - Description: ", so "Title: a - Description: b -
        /// Description: c" gives Title "a - Description: b" and Description "c".
        /// </summary>
        private static readonly Regex altRegex = new Regex("\\ATitle: (?<Title>.*) - Description: (?<Description>.*)\\Z", RegexOptions.CultureInvariant | RegexOptions.Compiled | RegexOptions.ExplicitCapture | RegexOptions.Singleline);
        /// <summary>
        /// Sixteen basic color names, looked up case-insensitively, so "red", "Red" and "RED" all
        /// match.
        /// </summary>
        private static readonly IDictionary<string, Color> namedColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase) { { "Black", new Color(0) }, { "Silver", new Color(0xC0C0C0) }, { "Gray", new Color(0x808080) }, { "White", new Color(0xFFFFFF) }, { "Maroon", new Color(0x800000) }, { "Red", new Color(0xFF0000) }, { "Purple", new Color(0x800080) }, { "Fuchsia", new Color(0xFF00FF) }, { "Green", new Color(0x8000) }, { "Lime", new Color(0xFF00) }, { "Olive", new Color(0x808000) }, { "Yellow", new Color(0xFFFF00) }, { "Navy", new Color(0x80) }, { "Blue", new Color(0x00FF) }, { "Teal", new Color(0x8080) }, { "Aqua", new Color(0xFFFF) } };
        private static readonly char[] StyleSeparator = new char[] { ';' };
        private static readonly char[] StylePropertySeparator = new char[] { ':' };
        /// <summary>
        /// Also used by ToColor to cut a named color at its first comma or space.
        /// </summary>
        private static readonly char[] InsetSeparator = new char[] { ',', ' ' };
        private static readonly char[] PointSeparator = new char[] { ',' };

        /// <summary>
        /// Lazy iterator: the unparsed fragments reach styleBuilder only as the caller enumerates,
        /// so the result must be fully enumerated before styleBuilder is read. Empty entries from
        /// ";;" are dropped.
        /// </summary>
        public static IEnumerable<KeyValuePair<string, string>> GetStyleProperties(string style, StringBuilder styleBuilder)
        {
            string[] properties = style.Split(StyleSeparator, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < properties.Length; i++)
            {
                string property = properties[i];
                // A limit of two keeps any further colons inside the value, so "a:b:c" gives name
                // "a" and value "b:c".
                string[] parts = property.Split(StylePropertySeparator, 2);
                if (parts.Length == 2)
                {
                    // Both name and value are trimmed and lower-cased invariantly, so
                    // "Mso-Position-Horizontal: Page" yields ("mso-position-horizontal", "page").
                    yield return new KeyValuePair<string, string>(parts[0].Trim().ToLowerInvariant(), parts[1].Trim().ToLowerInvariant());
                    continue;
                }

                // A fragment with no colon is kept verbatim and re-terminated with ';', so it can
                // be written back unchanged.
                styleBuilder.Append(property).Append(';');
            }
        }

        /// <summary>
        /// Writes "name:value;" with the invariant culture, matching the separators
        /// GetStyleProperties splits on.
        /// </summary>
        public static StringBuilder AppendStyleProperty(StringBuilder styleBuilder, string name, string value)
        { return styleBuilder.AppendFormat(CultureInfo.InvariantCulture, "{0}:{1};", name, value); }

        /// <summary>
        /// Unitless numbers count as pixels. The result is rounded to PointDigits, so "12pt" gives
        /// 12. The default is returned as given, so it must already be in points.
        /// </summary>
        public static double ToPoint(string length, double @default)
        { return Math.Round(ToLengthValue(length, @default), PointDigits); }

        /// <summary>
        /// "G" formatting drops trailing zeros, so 2.0 gives "2pt" and 3.14159 gives "3.14pt".
        /// </summary>
        public static string FromPoint(double point)
        { return Math.Round(point, PointDigits).ToString("G", CultureInfo.InvariantCulture) + "pt"; }

        /// <summary>
        /// Inside a group, coordinates are written as bare numbers with no "pt" suffix, for example
        /// "3.14".
        /// </summary>
        public static string FromPoint(double point, bool isPartOfGroup)
        {
            if (!isPartOfGroup) return FromPoint(point);
            else return Math.Round(point, PointDigits).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Same as ToPoint with a pixel default unit, but without rounding.
        /// </summary>
        private static double ToLengthValue(string length, double @default)
        { return ToLengthValue(length, LengthUnit.Pixel, @default); }

        public static double ToLengthValue(string length, LengthUnit defaultUnit, double @default)
        {
            if (length.Length > 2)
            {
                LengthUnit? unit = ToLengthUnit(length.Substring(length.Length - 2));
                double value;
                // NumberStyles.Float accepts a sign, a decimal point and an exponent, so "1e1pt"
                // is 10 points.
                if (unit != null && double.TryParse(length.Substring(0, length.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                { return LengthUnitConverter.Convert(value, unit.Value, LengthUnit.Point); }
            }

            {
                double value;
                if (double.TryParse(length, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                { return LengthUnitConverter.Convert(value, defaultUnit, LengthUnit.Point); }
            }

            return @default;
        }

        /// <summary>
        /// Any text that is not a plain integer, such as "auto", gives null. Negative values such
        /// as "-5" are kept.
        /// </summary>
        public static int? ToZIndex(string value)
        {
            int intValue;
            if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out intValue))
                return null;
            return intValue;
        }

        /// <summary>
        /// The suffix is compared case-insensitively, so "PT", "pt" and "Pt" all map to Point.
        /// </summary>
        private static LengthUnit? ToLengthUnit(string value)
        {
            switch (value.ToUpperInvariant())
            {
                case "CM": return LengthUnit.Centimeter;
                case "MM": return LengthUnit.Millimeter;
                case "IN": return LengthUnit.Inch;
                case "PT": return LengthUnit.Point;
                case "PC": return LengthUnit.Pica;
                case "PX": return LengthUnit.Pixel;
                default: return null;
            }
        }

        /// <summary>
        /// Ordinal, case-sensitive match. Any other name, such as "shape" or "polyline", gives
        /// Custom, which FromShapeType writes back as "shape".
        /// </summary>
        public static ShapeType ToShapeType(string value)
        {
            switch (value)
            {
                case "rect": return ShapeType.Rectangle;
                case "line": return ShapeType.Line;
                case "oval": return ShapeType.Oval;
                case "roundrect": return ShapeType.RoundedRectangle;
                case "rightArrow": return ShapeType.RightArrow;
                case "downArrow": return ShapeType.DownArrow;
                case "leftArrow": return ShapeType.LeftArrow;
                case "upArrow": return ShapeType.UpArrow;
                case "leftRightArrow": return ShapeType.LeftRightArrow;
                case "upDownArrow": return ShapeType.UpDownArrow;
                case "wedgeRectCallout": return ShapeType.RectangularCallout;
                case "wedgeRoundRectCallout": return ShapeType.RoundedRectangularCallout;
                case "wedgeEllipseCallout": return ShapeType.OvalCallout;
                case "homePlate": return ShapeType.PentagonArrow;
                case "trapezoid": return ShapeType.Trapezoid;
                case "parallelogram": return ShapeType.Parallelogram;
                case "diamond": return ShapeType.Diamond;
                case "rtTriangle": return ShapeType.RightTriangle;
                case "triangle": return ShapeType.IsoscelesTriangle;
                case "snip1Rect": return ShapeType.SnipSingleCornerRectangle;
                case "snip2SameRect": return ShapeType.SnipSameSideCornerRectangle;
                case "snip2DiagRect": return ShapeType.SnipDiagonalCornerRectangle;
                case "pentagon": return ShapeType.Pentagon;
                case "hexagon": return ShapeType.Hexagon;
                case "octagon": return ShapeType.Octagon;
                case "flowChartManualInput": return ShapeType.FlowchartManualInput;
                case "flowChartProcess": return ShapeType.FlowchartProcess;
                case "flowChartDecision": return ShapeType.FlowchartDecision;
                default: return ShapeType.Custom;
            }
        }

        /// <summary>
        /// Every named value maps back to the string ToShapeType reads, so those values round-trip.
        /// Anything else, Custom included, becomes "shape".
        /// </summary>
        public static string FromShapeType(ShapeType value)
        {
            switch (value)
            {
                case ShapeType.Rectangle: return "rect";
                case ShapeType.Line: return "line";
                case ShapeType.Oval: return "oval";
                case ShapeType.RoundedRectangle: return "roundrect";
                case ShapeType.RightArrow: return "rightArrow";
                case ShapeType.DownArrow: return "downArrow";
                case ShapeType.LeftArrow: return "leftArrow";
                case ShapeType.UpArrow: return "upArrow";
                case ShapeType.LeftRightArrow: return "leftRightArrow";
                case ShapeType.UpDownArrow: return "upDownArrow";
                case ShapeType.RectangularCallout: return "wedgeRectCallout";
                case ShapeType.RoundedRectangularCallout: return "wedgeRoundRectCallout";
                case ShapeType.OvalCallout: return "wedgeEllipseCallout";
                case ShapeType.PentagonArrow: return "homePlate";
                case ShapeType.Trapezoid: return "trapezoid";
                case ShapeType.Parallelogram: return "parallelogram";
                case ShapeType.Diamond: return "diamond";
                case ShapeType.RightTriangle: return "rtTriangle";
                case ShapeType.IsoscelesTriangle: return "triangle";
                case ShapeType.SnipSingleCornerRectangle: return "snip1Rect";
                case ShapeType.SnipSameSideCornerRectangle: return "snip2SameRect";
                case ShapeType.SnipDiagonalCornerRectangle: return "snip2DiagRect";
                case ShapeType.Pentagon: return "pentagon";
                case ShapeType.Hexagon: return "hexagon";
                case ShapeType.Octagon: return "octagon";
                case ShapeType.FlowchartManualInput: return "flowChartManualInput";
                case ShapeType.FlowchartProcess: return "flowChartProcess";
                case ShapeType.FlowchartDecision: return "flowChartDecision";
                default: return "shape";
            }
        }
        /// <summary>
        /// Takes a shape-type reference and returns its numeric code, or -1 when none can be
        /// derived. The text is trimmed and one leading '#' is removed. "#_x0000_t202" gives 202,
        /// "shapetype_75" gives 75, and a "_x0000_m" reference takes the Spt of the given
        /// shapetype, or -1 if that is unset. Any other prefix, or a non-integer tail such as
        /// "_x0000_tabc", gives -1.
        /// </summary>
        public static int ToShapeTypeCode(string value, WordMLVmlShapeType shapetype)
        {
            if (string.IsNullOrEmpty(value))
                return -1;

            value = value.Trim();
            if (value.StartsWith("#", StringComparison.Ordinal))
                value = value.Substring(1);

            if (value.StartsWith("_x0000_t", StringComparison.Ordinal))
            {
                value = value.Substring("_x0000_t".Length);

                int shapetypeCode;
                if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out shapetypeCode))
                    return -1;

                return shapetypeCode;
            }
            else if (value.StartsWith("_x0000_m", StringComparison.Ordinal))
            {
                return shapetype.Spt ?? -1;
            }
            else if (value.StartsWith("shapetype_"))
            {
                value = value.Substring("shapetype_".Length);

                int shapetypeCode;
                if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out shapetypeCode))
                    return -1;

                return shapetypeCode;
            }
            else
            {
                return -1;
            }
        }

        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value, HorizontalPositionAnchor @default)
        {
            switch (value)
            {
                case "margin": return HorizontalPositionAnchor.Margin;
                case "page": return HorizontalPositionAnchor.Page;
                case "char": return HorizontalPositionAnchor.Character;
                case "left-margin-area": return HorizontalPositionAnchor.LeftMargin;
                case "right-margin-area": return HorizontalPositionAnchor.RightMargin;
                case "inner-margin-area": return HorizontalPositionAnchor.InsideMargin;
                case "outer-margin-area": return HorizontalPositionAnchor.OutsideMargin;
                default: return @default;
            }
        }

        /// <summary>
        /// With no default given, unknown text, including "text" (which is what
        /// FromHorizontalPositionAnchor writes for Column), maps to Column.
        /// </summary>
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
        { return ToHorizontalPositionAnchor(value, HorizontalPositionAnchor.Column); }

        /// <summary>
        /// TopLeftCorner shares "left-margin-area" with LeftMargin, so it reads back as LeftMargin.
        /// Values with no text form throw NotSupportedException.
        /// </summary>
        public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor value)
        {
            switch (value)
            {
                case HorizontalPositionAnchor.Margin: return "margin";
                case HorizontalPositionAnchor.Page: return "page";
                case HorizontalPositionAnchor.Character: return "char";
                case HorizontalPositionAnchor.LeftMargin: case HorizontalPositionAnchor.TopLeftCorner: return "left-margin-area";
                case HorizontalPositionAnchor.RightMargin: return "right-margin-area";
                case HorizontalPositionAnchor.OutsideMargin: return "outer-margin-area";
                case HorizontalPositionAnchor.InsideMargin: return "inner-margin-area";
                case HorizontalPositionAnchor.Column: return "text";
                default: throw NotSupported(value);
            }
        }

        /// <summary>
        /// Anything not listed, including "absolute", null and empty text, gives Absolute.
        /// </summary>
        public static HorizontalPositionType ToHorizontalPositionType(string value)
        {
            switch (value)
            {
                case "left": return HorizontalPositionType.Left;
                case "center": return HorizontalPositionType.Center;
                case "right": return HorizontalPositionType.Right;
                case "inside": return HorizontalPositionType.Inside;
                case "outside": return HorizontalPositionType.Outside;
                default: return HorizontalPositionType.Absolute;
            }
        }

        public static string FromHorizontalPositionType(HorizontalPositionType value)
        {
            switch (value)
            {
                case HorizontalPositionType.Left: return "left";
                case HorizontalPositionType.Center: return "center";
                case HorizontalPositionType.Right: return "right";
                case HorizontalPositionType.Inside: return "inside";
                case HorizontalPositionType.Outside: return "outside";
                case HorizontalPositionType.Absolute: return "absolute";
                default: throw NotSupported(value);
            }
        }

        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value, VerticalPositionAnchor @default)
        {
            switch (value)
            {
                case "margin": return VerticalPositionAnchor.Margin;
                case "page": return VerticalPositionAnchor.Page;
                case "line": return VerticalPositionAnchor.Line;
                case "top-margin-area": return VerticalPositionAnchor.TopMargin;
                case "bottom-margin-area": return VerticalPositionAnchor.BottomMargin;
                case "inner-margin-area": return VerticalPositionAnchor.InsideMargin;
                case "outer-margin-area": return VerticalPositionAnchor.OutsideMargin;
                default: return @default;
            }
        }

        /// <summary>
        /// "text", written for Paragraph, is not a listed case and falls to this Paragraph default.
        /// </summary>
        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
        { return ToVerticalPositionAnchor(value, VerticalPositionAnchor.Paragraph); }

        /// <summary>
        /// TopLeftCorner shares "top-margin-area" with TopMargin, so it reads back as TopMargin.
        /// </summary>
        public static string FromVerticalPositionAnchor(VerticalPositionAnchor value)
        {
            switch (value)
            {
                case VerticalPositionAnchor.Margin: return "margin";
                case VerticalPositionAnchor.Page: return "page";
                case VerticalPositionAnchor.Line: return "line";
                case VerticalPositionAnchor.TopMargin: case VerticalPositionAnchor.TopLeftCorner: return "top-margin-area";
                case VerticalPositionAnchor.BottomMargin: return "bottom-margin-area";
                case VerticalPositionAnchor.InsideMargin: return "inner-margin-area";
                case VerticalPositionAnchor.OutsideMargin: return "outer-margin-area";
                case VerticalPositionAnchor.Paragraph: return "text";
                default: throw NotSupported(value);
            }
        }

        /// <summary>
        /// Anything not listed, null included, gives Absolute.
        /// </summary>
        public static VerticalPositionType ToVerticalPositionType(string value)
        {
            switch (value)
            {
                case "top": return VerticalPositionType.Top;
                case "center": return VerticalPositionType.Center;
                case "bottom": return VerticalPositionType.Bottom;
                case "inside": return VerticalPositionType.Inside;
                case "outside": return VerticalPositionType.Outside;
                default: return VerticalPositionType.Absolute;
            }
        }

        public static string FromVerticalPositionType(VerticalPositionType value)
        {
            switch (value)
            {
                case VerticalPositionType.Top: return "top";
                case VerticalPositionType.Center: return "center";
                case VerticalPositionType.Bottom: return "bottom";
                case VerticalPositionType.Inside: return "inside";
                case VerticalPositionType.Outside: return "outside";
                case VerticalPositionType.Absolute: return "absolute";
                default: throw NotSupported(value);
            }
        }

        public static TextWrappingStyle ToTextWrappingStyle(string value, TextWrappingStyle @default)
        {
            switch (value)
            {
                case "square": return TextWrappingStyle.Square;
                case "through": return TextWrappingStyle.Through;
                case "tight": return TextWrappingStyle.Tight;
                case "topAndBottom": return TextWrappingStyle.TopAndBottom;
                default: return @default;
            }
        }

        /// <summary>
        /// BehindText and InFrontOfText are both written as "none", which reads back as the
        /// caller's default, so the two cannot be told apart from this value alone.
        /// </summary>
        public static string FromTextWrappingStyle(TextWrappingStyle value)
        {
            switch (value)
            {
                case TextWrappingStyle.Square: return "square";
                case TextWrappingStyle.Through: return "through";
                case TextWrappingStyle.Tight: return "tight";
                case TextWrappingStyle.TopAndBottom: return "topAndBottom";
                case TextWrappingStyle.BehindText: case TextWrappingStyle.InFrontOfText: return "none";
                default: throw NotSupported(value);
            }
        }

        /// <summary>
        /// Anything not listed, "both" included, gives Both.
        /// </summary>
        public static WrapTextType ToWrapTextType(string value)
        {
            switch (value)
            {
                case "largest": return WrapTextType.Largest;
                case "left": return WrapTextType.Left;
                case "right": return WrapTextType.Right;
                default: return WrapTextType.Both;
            }
        }

        public static string FromWrapTextType(WrapTextType value)
        {
            switch (value)
            {
                case WrapTextType.Largest: return "largest";
                case WrapTextType.Left: return "left";
                case WrapTextType.Right: return "right";
                case WrapTextType.Both: return "both";
                default: throw NotSupported(value);
            }
        }

        /// <summary>
        /// Combined anchor forms collapse to their first word: "bottom-center-baseline" gives
        /// Bottom. Anything not listed, such as "top-baseline", gives Top.
        /// </summary>
        public static VerticalAlignment ToVerticalAlignment(string value)
        {
            switch (value)
            {
                case "middle": case "middle-center": return VerticalAlignment.Center;
                case "bottom": case "bottom-center": case "bottom-baseline": case "bottom-center-baseline": return VerticalAlignment.Bottom;
                default: return VerticalAlignment.Top;
            }
        }

        /// <summary>
        /// Only the three plain forms are written, so values read from the combined forms are not
        /// reproduced.
        /// </summary>
        public static string FromVerticalAlignment(VerticalAlignment value)
        {
            switch (value)
            {
                case VerticalAlignment.Center: return "middle";
                case VerticalAlignment.Bottom: return "bottom";
                default: return "top";
            }
        }

        /// <summary>
        /// Reads an inset list in left, top, right, bottom order, as pixels when no unit is given.
        /// Missing or unparsable entries take the matching side of
        /// TextBoxFormat.DefaultInternalMargin, so "7.2pt,3.6pt" sets Left 7.2 and Top 3.6 and
        /// keeps the default Right and Bottom. Values are not rounded.
        /// </summary>
        public static Padding ToInternalMargin(string inset)
        {
            // Collapsing ", " first stops "1pt, 2pt" from splitting into an empty entry between
            // the comma and the space.
            inset = inset.Replace(", ", ",");
            // With a limit of four, a fourth piece keeps any text that follows it. An empty piece,
            // as in "1pt,,2pt", fails to parse and takes the default for that side.
            string[] insets = inset.Split(InsetSeparator, 4);
            Padding defaultPadding = TextBoxFormat.DefaultInternalMargin;
            if (insets == null || insets.Length == 0)
                return defaultPadding;
            else return new Padding(insets.Length > 0 ? ToLengthValue(insets[0], defaultPadding.Left) : defaultPadding.Left,
                                    insets.Length > 1 ? ToLengthValue(insets[1], defaultPadding.Top) : defaultPadding.Top,
                                    insets.Length > 2 ? ToLengthValue(insets[2], defaultPadding.Right) : defaultPadding.Right,
                                    insets.Length > 3 ? ToLengthValue(insets[3], defaultPadding.Bottom) : defaultPadding.Bottom);
        }

        /// <summary>
        /// Each side is written with FromPoint, so with a "pt" suffix and at most two decimals, in
        /// the order ToInternalMargin reads.
        /// </summary>
        public static string FromInternalMargin(Padding padding)
        { return FromPoint(padding.Left) + "," + FromPoint(padding.Top) + "," + FromPoint(padding.Right) + "," + FromPoint(padding.Bottom); }

        public static Color ToColor(string color, Color @default)
        {
            if (string.IsNullOrEmpty(color))
                return @default;

            if (color.Length > 1 && color[0] == '#')
            {
                // hex color
                color = color.Substring(1);

                // Three-digit shorthand is widened by doubling each digit, so "abc" becomes
                // "aabbcc".
                if (color.Length == 3)
                    color = new string(color[0], 2) + new string(color[1], 2) + new string(color[2], 2);

                // Fewer than six hex digits, as in "#abcd", gives @default.
                if (color.Length < 6)
                    return @default;

                return WordMLConvert.ToColor(color, false);
            }
            else
            {
                // named color
                Color value;
                // Only the part before the first comma or space is looked up, so "red [10]" gives
                // Red. A lone "#" reaches this branch and gives @default.
                if (!namedColors.TryGetValue(color.Split(InsetSeparator)[0], out value))
                    return @default;

                return value;
            }
        }

        /// <summary>
        /// An empty color gives null, so no attribute is written.
        /// </summary>
        public static string FromColor(Color color)
        {
            if (color.IsEmpty)
                return null;

            return "#" + WordMLConvert.FromColor(color, false);
        }
        public static double ToPercent(string text, double @default)
        {
            if (string.IsNullOrEmpty(text))
                return @default;

            double value;
            if (text.EndsWith("%", StringComparison.OrdinalIgnoreCase))
            {
                if (!double.TryParse(text.Substring(0, text.Length - 1), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                    return @default;

                return value / 100;
            }
            else if (text.EndsWith("f", StringComparison.OrdinalIgnoreCase))
            {
                if (!double.TryParse(text.Substring(0, text.Length - 1), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                    return @default;

                return value / 65536;
            }
            else if (!double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
            {
                return @default;
            }

            return value;
        }

        /// <summary>
        /// A value exact to two decimals is written as a plain fraction, for example 0.25 gives
        /// "0.25". Anything else is written in 65536ths with an "f" suffix: 1/3 gives
        /// round(21845.33), which is "21845f". A "%" form is never written.
        /// </summary>
        public static string FromPercent(double value)
        {
            double decimalValue = Math.Round(value, 2);
            if (decimalValue == value)
                return decimalValue.ToString(CultureInfo.InvariantCulture);

            double fractionValue = Math.Round(value * 65536);
            return ((int)fractionValue).ToString(CultureInfo.InvariantCulture) + "f";
        }

        public static byte ToOpacity(string opacity, byte @default)
        { return (byte)(ToPercent(opacity, @default / 255D) * 255D); }

        public static byte ToOpacity(string opacity)
        { return ToOpacity(opacity, 255); }

        /// <summary>
        /// 255 gives "1". 128 gives 128/255, about 0.50196, which is not exact to two decimals, so
        /// it is written as round(32896.5) = "32897f". Reading that back gives about 128.002, which
        /// truncates to 128.
        /// </summary>
        public static string FromOpacity(byte a)
        { return FromPercent(a / 255D); }

        /// <summary>
        /// Empty or null alt text gives null. The full "Title: … - Description: …" pattern is tried
        /// before the bare "Title: " prefix, because a full match also starts with that prefix.
        /// Text matching neither is taken whole as the description.
        /// </summary>
        public static DrawingMetadata ReadMetadata(string alt)
        {
            if (string.IsNullOrEmpty(alt))
                return null;

            Match match = altRegex.Match(alt);
            if (match.Success)
            {
                return new DrawingMetadata()
                {
                    Title = match.Groups["Title"].Value,
                    Description = match.Groups["Description"].Value
                };
            }
            if (alt.StartsWith("Title: ", StringComparison.Ordinal))
            {
                return new DrawingMetadata()
                {
                    Title = alt.Substring("Title: ".Length)
                };
            }

            return new DrawingMetadata()
            {
                Description = alt
            };
        }

        /// <summary>
        /// Inverse of ReadMetadata: null when both parts are empty, "Title: X" for a title alone,
        /// the bare description for a description alone, and the combined form otherwise. metadata
        /// itself must not be null.
        /// </summary>
        public static string WriteMetadata(DrawingMetadata metadata)
        {
            if (string.IsNullOrEmpty(metadata.Title) && string.IsNullOrEmpty(metadata.Description))
                return null;

            if (string.IsNullOrEmpty(metadata.Description))
                return string.Format(CultureInfo.InvariantCulture, "Title: {0}", metadata.Title);

            if (string.IsNullOrEmpty(metadata.Title))
                return metadata.Description;

            return string.Format(CultureInfo.InvariantCulture, "Title: {0} - Description: {1}", metadata.Title, metadata.Description);
        }

        /// <summary>
        /// Plain integers are degrees. An "fd" suffix, in either case, means 60000ths of a degree,
        /// so "5400000fd" gives 90. Non-integer text such as "45.5" gives 0.
        /// </summary>
        public static double ReadRotation(string rotation)
        {
            bool fraction = false;
            if (rotation.EndsWith("fd", StringComparison.OrdinalIgnoreCase))
            {
                fraction = true;
                rotation = rotation.Substring(0, rotation.Length - 2);
            }

            int value;
            if (int.TryParse(rotation, NumberStyles.Integer, CultureInfo.InvariantCulture, out value))
            {
                double result = fraction ? value / 60000D : value;
                // A negative angle is shifted by a single 360, so "-90" gives 270. "-450" stays at
                // -90.
                if (result < 0)
                    result = 360 + result;
                return result;
            }
            return 0;
        }

        /// <summary>
        /// Zero gives null, so no attribute is written. Angles above 180 are written as negatives,
        /// so 270 gives "-90".
        /// </summary>
        public static string WriteRotation(double rotation)
        {
            if (rotation == 0)
                return null;

            if (rotation > 180)
                rotation -= 360;

            int value = (int)rotation;
            string unit = string.Empty;
            // A whole angle is written in degrees. A fractional one is written in 60000ths with
            // "fd", so 45.5 gives "2730000fd". Both casts truncate toward zero.
            if (value != rotation)
            {
                value = (int)(rotation * 60000);
                unit = "fd";
            }
            return value.ToString(CultureInfo.InvariantCulture) + unit;
        }

        /// <summary>
        /// Both flips give "x y", a single flip gives "x" or "y", and neither gives null so no
        /// attribute is written.
        /// </summary>
        public static string WriteFlip(bool flipH, bool flipV)
        {
            if (flipH & flipV)
                return "x y";
            if (flipH)
                return "x";
            if (flipV)
                return "y";
            return null;
        }

        public static Point ReadPoint(string point, Point @default)
        {
            if (point == null)
                return @default;

            string[] points = point.Split(PointSeparator, StringSplitOptions.RemoveEmptyEntries);
            double x = points != null && points.Length > 0 ? ToPoint(points[0], @default.X) : @default.X;
            double y = points != null && points.Length > 1 ? ToPoint(points[1], @default.Y) : @default.Y;
            return new Point(x, y);
        }

        /// <summary>
        /// Both coordinates carry the "pt" suffix, for example "10pt,20.5pt".
        /// </summary>
        public static string WritePoint(Point point)
        { return FromPoint(point.X) + "," + FromPoint(point.Y); }

        /// <summary>
        /// Only "line", "polyline" and "curve" count as open. Any other name, an unknown one or
        /// null included, counts as closed.
        /// </summary>
        public static bool IsShapeClosed(string shapeName)
        {
            if (shapeName == "line" || shapeName == "polyline" || shapeName == "curve")
                return false;

            return true;
        }

        /// <summary>
        /// Brightness is stored as twice the written fraction, rounded to two decimals away from
        /// zero. "16384f" is 0.25, which gives 0.5. Missing text gives 0.
        /// </summary>
        public static float ToBrightness(string text)
        { return (float)Math.Round(ToPercent(text, 0) * 2, 2, MidpointRounding.AwayFromZero); }

        /// <summary>
        /// Halves before writing, so 0.5 gives "0.25", which ToBrightness reads back as 0.5.
        /// </summary>
        public static string FromBrightness(float brightness)
        { return FromPercent(brightness / 2); }

        /// <summary>
        /// Contrast is stored as the written fraction minus one, so "1.5" gives 0.5. Missing text
        /// gives 1 - 1 = 0.
        /// </summary>
        public static float ToContrast(string text)
        { return (float)Math.Round(ToPercent(text, 1) - 1, 2, MidpointRounding.AwayFromZero); }

        /// <summary>
        /// Adds back the 1 that ToContrast subtracts, so 0.5 is written as "1.5".
        /// </summary>
        public static string FromContrast(float contrast)
        { return FromPercent(contrast + 1); }

        /// <summary>
        /// Anything not listed, null included, gives Medium.
        /// </summary>
        public static LineEndLength ToLineEndLength(string value)
        {
            switch (value)
            {
                case "short": return LineEndLength.Small;
                case "medium": return LineEndLength.Medium;
                case "long": return LineEndLength.Large;
                default: return LineEndLength.Medium;
            }
        }

        /// <summary>
        /// Anything not listed, null included, gives Medium.
        /// </summary>
        public static LineEndWidth ToLineEndWidth(string value)
        {
            switch (value)
            {
                case "narrow": return LineEndWidth.Small;
                case "medium": return LineEndWidth.Medium;
                case "wide": return LineEndWidth.Large;
                default: return LineEndWidth.Medium;
            }
        }

        /// <summary>
        /// "classic" maps to Stealth, "block" to Triangle and "open" to Arrow. "none" and any
        /// unlisted text give None.
        /// </summary>
        public static LineEndType ToLineEndType(string value)
        {
            switch (value)
            {
                case "open": return LineEndType.Arrow;
                case "diamond": return LineEndType.Diamond;
                case "oval": return LineEndType.Oval;
                case "classic": return LineEndType.Stealth;
                case "block": return LineEndType.Triangle;
                case "none": default: return LineEndType.None;
            }
        }

        /// <summary>
        /// Builds the exception instead of throwing it, so the switch defaults can read "throw
        /// NotSupported(value)". The value is turned to text with the invariant culture.
        /// </summary>
        private static NotSupportedException NotSupported<T>(T value)
        { return NotSupported<T>(Convert.ToString(value, CultureInfo.InvariantCulture)); }

        /// <summary>
        /// T cannot be inferred from a string argument, so this overload is reached only with an
        /// explicit type argument. It passes the type's name as the value type.
        /// </summary>
        private static NotSupportedException NotSupported<T>(string value)
        { return NotSupported(typeof(T).Name, value); }

        private static NotSupportedException NotSupported(string valueType, string value)
        { return WordMLConvert.NotSupported(valueType, value); }
    }
}
