/*
 * Converts between the string forms found in VML markup and the document model's values: lengths,
 * colors, percentages, opacity, rotation, flips, points, padding, metadata, style-attribute pairs
 * and enumerations for shape type, anchoring, position and wrapping. Each To or Read method parses
 * one attribute value, and many From or Write methods produce text of the form the matching parser
 * accepts. Several parsers return a caller-supplied default for a missing value. Most unrecognized
 * values raise NotSupportedException, many of them built by the NotSupported helpers, whose
 * message names the value and its kind. All static fields are readonly, and nothing in the class
 * writes to them.
 */
namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Text;
    using System.Text.RegularExpressions;
    using RalsaLin.Office.Document.Drawing;

    internal static class VmlConvert
    {
        #region Public Static Fields

        /// <summary>An object to be associated with preserved objects so that they may act differently.</summary>
        public static readonly object PreservationKey = new object();

        #endregion

        #region Private Static Fields

        /// <summary>
        /// ReadMetadata reads the named groups "name" and "value" from each match; ExplicitCapture
        /// stops unnamed parentheses from capturing, and Singleline lets '.' cross line breaks.
        /// </summary>
        private static readonly Regex altRegex = new Regex(
            "ALT_METADATA_PATTERN",
            RegexOptions.ExplicitCapture | RegexOptions.Compiled | RegexOptions.Singleline | RegexOptions.CultureInvariant);

        /// <summary>
        /// Sixteen named entries, looked up case-insensitively by ToColor before it tries the '#'
        /// hexadecimal form.
        /// </summary>
        private static readonly IDictionary<string, Color> namedColors =
            new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase)
            {
                { "NAMED_COLOR_1", new Color(0x000000) },
                { "NAMED_COLOR_2", new Color(0xC0C0C0) },
                { "NAMED_COLOR_3", new Color(0x808080) },
                { "NAMED_COLOR_4", new Color(0xFFFFFF) },
                { "NAMED_COLOR_5", new Color(0x800000) },
                { "NAMED_COLOR_6", new Color(0xFF0000) },
                { "NAMED_COLOR_7", new Color(0x800080) },
                { "NAMED_COLOR_8", new Color(0xFF00FF) },
                { "NAMED_COLOR_9", new Color(0x008000) },
                { "NAMED_COLOR_10", new Color(0x00FF00) },
                { "NAMED_COLOR_11", new Color(0x808000) },
                { "NAMED_COLOR_12", new Color(0xFFFF00) },
                { "NAMED_COLOR_13", new Color(0x000080) },
                { "NAMED_COLOR_14", new Color(0x0000FF) },
                { "NAMED_COLOR_15", new Color(0x008080) },
                { "NAMED_COLOR_16", new Color(0x00FFFF) }
            };

        private static readonly char[] StyleSeparator = new[] { ';' };
        private static readonly char[] StylePropertySeparator = new[] { ':' };
        /// <summary>
        /// Splitting on both ',' and ' ' with empty entries removed lets "1pt, 2pt" and "1pt 2pt"
        /// each yield two values.
        /// </summary>
        private static readonly char[] InsetSeparator = new[] { ',', ' ' };
        /// <summary>
        /// Only commas separate the two coordinates that ReadPoint reads.
        /// </summary>
        private static readonly char[] PointSeparator = new[] { ',' };

        #endregion

        /// <summary>
        /// Lazily splits a VML style string of name:value pairs into trimmed pairs, yielding each
        /// pair when its ';' arrives and a final pair that has no trailing ';'. A supplied builder
        /// is reused as scratch space and cleared between pairs, so it must not serve two
        /// enumerations at once; a null one is replaced by a new builder. Because this is an
        /// iterator, nothing runs until enumeration starts, and a null style throws
        /// NullReferenceException at that point.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<KeyValuePair<string, string>> GetStyleProperties(
            string style,
            StringBuilder styleBuilder)
        {
            if (styleBuilder == null)
            {
                styleBuilder = new StringBuilder();
            }

            string value = null;

            // Example: "a:1; b :2" yields ("a", "1") and then ("b", "2"), the last one at the end
            // of the input.
            foreach (var c in style)
            {
                switch (c)
                {
                    // A ';' seen before any ':' is kept as text, so "x;a:1" yields the single pair
                    // ("x;a", "1").
                    case ';':
                        if (value != null)
                        {
                            yield return new KeyValuePair<string, string>(value.Trim(), styleBuilder.ToString().Trim());

                            value = null;
                            styleBuilder.Length = 0;
                        }
                        else
                        {
                            styleBuilder.Append(c);
                        }
                        break;
                    // A second ':' replaces the pending name, so "a:b:c;" yields ("b", "c") and
                    // the text "a" is lost.
                    case ':':
                        value = styleBuilder.ToString();

                        styleBuilder.Length = 0;
                        break;
                    default:
                        styleBuilder.Append(c);
                        break;
                }
            }

            // Text after the last ';' is yielded only if it contains a ':'; otherwise it is
            // dropped.
            if (value != null)
            {
                yield return new KeyValuePair<string, string>(value.Trim(), styleBuilder.ToString().Trim());
            }
        }

        /// <summary>
        /// Writes one "name:value;" entry in the form GetStyleProperties reads back, and returns
        /// the builder so calls can be chained.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static StringBuilder AppendStyleProperty(StringBuilder styleBuilder, string name, string value)
        {
            return styleBuilder.Append(name).Append(':').Append(value).Append(';');
        }

        #region ConvertValue methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static double ToPoint(string length, double @default)
        {
            return VmlConvert.ToLengthValue(length, LengthUnit.Point, @default);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromPoint(double point)
        {
            var pt = Math.Round(point, 2);

            // Rounded to two decimals and formatted with the invariant culture; 12.345 becomes
            // "12.35pt".
            return pt.ToString(System.Globalization.CultureInfo.InvariantCulture) + "pt";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static double ToLengthValue(string length, double @default)
        {
            if (length == null)
            {
                return @default;
            }

            var lengthTrimEnd = length.TrimEnd();

            var unit = VmlConvert.ToLengthUnit(lengthTrimEnd);

            if (unit != null)
            {
                // Takes the characters before the two-letter unit; the length comes from the
                // end-trimmed string, so trailing spaces after the unit are excluded as well.
                var pt = length.Substring(0, lengthTrimEnd.Length - 2);

                return double.Parse(pt) * unit.Value.GetFactor(LengthUnit.Point);
            }

            throw VmlConvert.NotSupported(length);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static double ToLengthValue(string length, LengthUnit defaultUnit, double @default)
        {
            if (length == null)
            {
                return @default;
            }

            var lengthTrimEnd = length.TrimEnd();

            var unit = VmlConvert.ToLengthUnit(lengthTrimEnd);

            if (unit != null)
            {
                // Converts the number from its own unit into defaultUnit; a number without a unit
                // is read in defaultUnit below.
                var pt = length.Substring(0, lengthTrimEnd.Length - 2);

                return double.Parse(pt, System.Globalization.CultureInfo.InvariantCulture) * unit.Value.GetFactor(defaultUnit);
            }

            double number;

            // NumberStyles.Float accepts a sign, a decimal point and an exponent but no thousands
            // separators, so "1e2" gives 100 while "1,000" falls through to the exception.
            if (double.TryParse(lengthTrimEnd, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out number))
            {
                return number;
            }

            throw VmlConvert.NotSupported(length);
        }

        /// <summary>
        /// Only the exact lowercase string "auto" gives null; anything else must parse as an int in
        /// the current culture, so "Auto" or "1.5" throws FormatException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static int? ToZIndex(string value)
        {
            if (value == "auto")
            {
                return null;
            }
            else
            {
                return int.Parse(value);
            }
        }

        /// <summary>
        /// Returns the unit named by the last two characters, matched case-sensitively, so "12PT"
        /// and "12em" give null and callers then read them as bare numbers or reject them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static LengthUnit? ToLengthUnit(string value)
        {
            // Strings shorter than two characters have no unit and return null.
            var unitStartIndex = value.Length - 2;
            var unit = unitStartIndex >= 0 ? value.Substring(unitStartIndex) : null;

            switch (unit)
            {
                case "px":
                    return LengthUnit.Pixel;

                case "pc":
                    return LengthUnit.Pica;

                case "in":
                    return LengthUnit.Inch;

                case "pt":
                    return LengthUnit.Point;

                case "cm":
                    return LengthUnit.Centimeter;

                case "mm":
                    return LengthUnit.Millimeter;

                default:
                    return null;
            }
        }

        /// <summary>
        /// Accepts only these three exact type references; any other, including null, throws a
        /// NotSupportedException with no message.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static ShapeType ToShapeType(string value)
        {
            switch (value)
            {
                case "#_x0000_t176":
                    return ShapeType.RoundedRectangle;

                case "#_x0000_t4":
                    return ShapeType.Rectangle;

                case "#_x0000_t96":
                    return ShapeType.Callout;

                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Produces VML element names, not the "#_x0000_t..." references that ToShapeType accepts,
        /// so its output is not parsed back by ToShapeType.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromShapeType(ShapeType value)
        {
            switch (value)
            {
                case ShapeType.RoundedRectangle:
                    return "roundrect";

                case ShapeType.Rectangle:
                    return "rect";

                case ShapeType.Callout:
                    return "callout";

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        /// <summary>
        /// Returns the number that ends each known reference, and 0 instead of an exception for
        /// anything else.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static int ToShapeTypeCode(string value)
        {
            switch (value)
            {
                case "#_x0000_t176":
                    return 176;

                case "#_x0000_t4":
                    return 4;

                case "#_x0000_t96":
                    return 96;

                default:
                    return 0;
            }
        }

        /// <summary>
        /// A "char" anchor resolves to the caller's default unless that default is Unknown, in
        /// which case it becomes Character; every other string, null included, goes to the strict
        /// overload below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(
            string value,
            HorizontalPositionAnchor @default)
        {
            if (value == "char")
            {
                return @default != HorizontalPositionAnchor.Unknown ? @default : HorizontalPositionAnchor.Character;
            }
            else
            {
                return VmlConvert.ToHorizontalPositionAnchor(value);
            }
        }

        /// <summary>
        /// Matching is case-sensitive; an unlisted or null value throws NotSupportedException
        /// naming horizontal-position-anchor.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
        {
            switch (value)
            {
                case "margin":
                    return HorizontalPositionAnchor.Margin;

                case "page":
                    return HorizontalPositionAnchor.Page;

                case "column":
                    return HorizontalPositionAnchor.Column;

                case "char":
                    return HorizontalPositionAnchor.Character;

                default:
                    throw VmlConvert.NotSupported("horizontal-position-anchor", value);
            }
        }

        /// <summary>
        /// Enum values other than these four, such as Unknown, throw NotSupportedException whose
        /// message carries the enum's type name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor value)
        {
            switch (value)
            {
                case HorizontalPositionAnchor.Margin:
                    return "margin";

                case HorizontalPositionAnchor.Page:
                    return "page";

                case HorizontalPositionAnchor.Column:
                    return "column";

                case HorizontalPositionAnchor.Character:
                    return "char";

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        /// <summary>
        /// Case-sensitive; note that "center" is shared with the vertical parser, while the edge
        /// names differ (left/right here, top/bottom there).
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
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
                    throw VmlConvert.NotSupported("horizontal-position-type", value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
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

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        /// <summary>
        /// Mirrors the horizontal overload: "line" gives the caller's default unless it is Unknown,
        /// in which case it gives Line, and every other value goes to the strict parser.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value, VerticalPositionAnchor @default)
        {
            if (value == "line")
            {
                return @default != VerticalPositionAnchor.Unknown ? @default : VerticalPositionAnchor.Line;
            }
            else
            {
                return VmlConvert.ToVerticalPositionAnchor(value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
        {
            switch (value)
            {
                case "margin":
                    return VerticalPositionAnchor.Margin;

                case "page":
                    return VerticalPositionAnchor.Page;

                case "paragraph":
                    return VerticalPositionAnchor.Paragraph;

                case "line":
                    return VerticalPositionAnchor.Line;

                default:
                    throw VmlConvert.NotSupported("vertical-position-anchor", value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromVerticalPositionAnchor(VerticalPositionAnchor value)
        {
            switch (value)
            {
                case VerticalPositionAnchor.Margin:
                    return "margin";

                case VerticalPositionAnchor.Page:
                    return "page";

                case VerticalPositionAnchor.Paragraph:
                    return "paragraph";

                case VerticalPositionAnchor.Line:
                    return "line";

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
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
                    throw VmlConvert.NotSupported("vertical-position-type", value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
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

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static TextWrappingStyle ToTextWrappingStyle(string value, TextWrappingStyle @default)
        {
            switch (value)
            {
                case "square":
                case "none":
                    return @default;

                case "through":
                case "tight":
                    return @default;

                default:
                    throw VmlConvert.NotSupported("text-wrapping-style", value);
            }
        }

        /// <summary>
        /// Writes seven styles, more than the four strings ToTextWrappingStyle accepts, so
        /// "inline", "topAndBottom", "behind" and "inFront" would throw if passed back to it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromTextWrappingStyle(TextWrappingStyle value)
        {
            switch (value)
            {
                case TextWrappingStyle.Inline:
                    return "inline";

                case TextWrappingStyle.Square:
                    return "square";

                case TextWrappingStyle.Tight:
                    return "tight";

                case TextWrappingStyle.Through:
                    return "through";

                case TextWrappingStyle.TopAndBottom:
                    return "topAndBottom";

                case TextWrappingStyle.Behind:
                    return "behind";

                case TextWrappingStyle.InFront:
                    return "inFront";

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        /// <summary>
        /// Case-sensitive, so "bothsides" throws NotSupportedException naming wrap-text.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static WrapTextType ToWrapTextType(string value)
        {
            switch (value)
            {
                case "bothSides":
                    return WrapTextType.BothSides;

                case "left":
                    return WrapTextType.Left;

                case "right":
                    return WrapTextType.Right;

                case "largest":
                    return WrapTextType.Largest;

                default:
                    throw VmlConvert.NotSupported("wrap-text", value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromWrapTextType(WrapTextType value)
        {
            switch (value)
            {
                case WrapTextType.BothSides:
                    return "bothSides";

                case WrapTextType.Left:
                    return "left";

                case WrapTextType.Right:
                    return "right";

                case WrapTextType.Largest:
                    return "largest";

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static VerticalAlignment ToVerticalAlignment(string value)
        {
            switch (value)
            {
                case "top":
                    return VerticalAlignment.Top;

                case "middle":
                    return VerticalAlignment.Middle;

                case "bottom":
                    return VerticalAlignment.Bottom;

                default:
                    throw VmlConvert.NotSupported("vertical-alignment", value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromVerticalAlignment(VerticalAlignment value)
        {
            switch (value)
            {
                case VerticalAlignment.Top:
                    return "top";

                case VerticalAlignment.Middle:
                    return "middle";

                case VerticalAlignment.Bottom:
                    return "bottom";

                default:
                    throw VmlConvert.NotSupported(value);
            }
        }

        /// <summary>
        /// Parses a VML inset list of one, two or four lengths into padding. Null, or a string that
        /// splits into no entries, gives default(Padding); three entries or more than four throw
        /// FormatException. A bare number is read as points.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static Padding ToInternalMargin(string inset)
        {
            if (inset == null)
            {
                return default(Padding);
            }

            const double Default = 0.14;
            var @default = PointValue.FromCentimeter(Default);

            // <left>, <top>, <right> and <bottom>
            var t = inset.Split(InsetSeparator, StringSplitOptions.RemoveEmptyEntries)
                .Select(s => VmlConvert.ToLengthValue(s.Trim(), LengthUnit.Point, @default.Point))
                .ToArray();

            // Example: "1pt,2pt" gives t = [1, 2] and Padding(2pt, 1pt); "1pt,2pt,3pt,4pt" passes
            // 2, 1, 4 and 3 in that order; a single entry goes to the one-argument constructor.
            switch (t.Length)
            {
                case 0:
                    // An empty padding indicates that no padding attribute was present.
                    return default(Padding);

                case 1:
                    return new Padding(PointValue.FromPoint(t[0]));

                case 2:
                    return new Padding(PointValue.FromPoint(t[1]), PointValue.FromPoint(t[0]));

                case 4:
                    return new Padding(
                        PointValue.FromPoint(t[1]),
                        PointValue.FromPoint(t[0]),
                        PointValue.FromPoint(t[3]),
                        PointValue.FromPoint(t[2]));

                default:
                    throw new FormatException();
            }
        }

        /// <summary>
        /// Writes left, top, right and bottom as four comma-separated point values such as
        /// "1pt,2pt,3pt,4pt", each rounded by FromPoint.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromInternalMargin(Padding padding)
        {
            var left = VmlConvert.FromPoint(padding.Left.Point);
            var top = VmlConvert.FromPoint(padding.Top.Point);
            var right = VmlConvert.FromPoint(padding.Right.Point);
            var bottom = VmlConvert.FromPoint(padding.Bottom.Point);

            return left + "," + top + "," + right + "," + bottom;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static Color ToColor(string color, Color @default)
        {
            if (string.IsNullOrEmpty(color))
            {
                return @default;
            }

            Color result;

            if (VmlConvert.namedColors.TryGetValue(color, out result))
            {
                return result;
            }

            const string HexaRGB = "#";

            if (color.StartsWith(HexaRGB, StringComparison.Ordinal))
            {
                int color32 = int.Parse(color.Substring(HexaRGB.Length), System.Globalization.NumberStyles.HexNumber);

                return Color.FromRgb(
                    (byte)((color32 & 0xff0000) >> 16),
                    (byte)((color32 & 0x00ff00) >> 8),
                    (byte)(color32 & 0x0000ff));
            }

            throw VmlConvert.NotSupported("color", color);
        }

        /// <summary>
        /// Writes '#' and at least six uppercase hexadecimal digits, so 0x00FF80 gives "#00FF80",
        /// which ToColor reads back.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromColor(Color color)
        {
            var rgb = (int)color.Rgb;

            return "#" + rgb.ToString("X6");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static double ToPercent(string text, double @default)
        {
            double factor;

            if (text == null)
            {
                return @default;
            }
            else if (double.TryParse(text, out factor))
            {
                return factor;
            }

            const string Percent = "%";

            if (text.EndsWith(Percent, StringComparison.Ordinal))
            {
                var value = text.Substring(0, text.Length - Percent.Length);

                if (double.TryParse(value, out factor))
                {
                    return factor / 100;
                }
            }

            throw VmlConvert.NotSupported(text);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromPercent(double value)
        {
            var percent = value * 100;

            // Writes a percent number with three decimals and a '%' sign; 0.5 gives
            // "50.000%", which ToPercent reads back as 0.5.
            return percent.ToString("F3") + "%";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static byte ToOpacity(string opacity, byte @default = 0xff)
        {
            return opacity != null ? VmlConvert.ToOpacity(opacity) : @default;
        }

        /// <summary>
        /// Scales the fraction to 0 to 255 and truncates: "50%" gives 0.5 × 255 = 127.5, stored as
        /// 127; a null string reaches ToPercent's default of 1 and gives 255.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static byte ToOpacity(string opacity)
        {
            var percent = VmlConvert.ToPercent(opacity, 1);

            return (byte)(0xff * percent);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string FromOpacity(byte a)
        {
            // Full opacity 255 becomes 1.0, written as "100.000%".
            var percent = a / (double)0xff;

            return VmlConvert.FromPercent(percent);
        }

        /// <summary>
        /// Null text, or text without a match, gives DrawingMetadata.Empty. Otherwise each match
        /// adds its name and value, and a later duplicate name replaces an earlier one. A
        /// "representation" entry is required, or the lookup throws KeyNotFoundException, and its
        /// value must name a RepresentationFormat member, matched case-sensitively by Enum.Parse.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static DrawingMetadata ReadMetadata(string alt)
        {
            if (alt == null)
            {
                return DrawingMetadata.Empty;
            }

            var matches = VmlConvert.altRegex.Matches(alt);

            if (matches.Count == 0)
            {
                return DrawingMetadata.Empty;
            }

            var dictionary = new Dictionary<string, string>(matches.Count);

            foreach (Match match in matches)
            {
                var name = match.Groups["name"].Value;
                var value = match.Groups["value"].Value;

                dictionary[name] = value;
            }

            const string Representation = "representation";
            var representation = dictionary[Representation];
            var preferredFormat = (RepresentationFormat)Enum.Parse(typeof(RepresentationFormat), representation);

            return new DrawingMetadata(dictionary, preferredFormat);
        }

        /// <summary>
        /// Empty metadata gives null. A single entry is written as "key=value;" with no format
        /// name; with more entries the preferred format's name comes first, followed by each
        /// "key=value", interleaved with ';' and closed by a final ';'.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string WriteMetadata(DrawingMetadata metadata)
        {
            if (metadata.IsEmpty)
            {
                return null;
            }

            switch (metadata.Count)
            {
                case 0:
                    return null;

                case 1:
                    var e = metadata.GetEnumerator();

                    if (!e.MoveNext())
                    {
                        throw new InvalidOperationException("Could not read from drawing metadata.");
                    }

                    var kv = e.Current;

                    return kv.Key + '=' + kv.Value + ';';

                default:
                    return string.Concat(
                        new[] { metadata.PreferredFormat.ToString() }
                            .Concat(metadata.Select(pair => pair.Key + '=' + pair.Value))
                            .Interleave(";"))
                        + ';';
            }
        }

        /// <summary>
        /// Reads fixed-point degrees ending in 'f' or 'F' and divides by 65536, so "5898240f" gives
        /// 90. A value without the suffix throws NotSupportedException, null throws
        /// NullReferenceException, and the number is parsed with the current culture.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static double ReadRotation(string rotation)
        {
            const string Degree = "f";

            if (rotation.EndsWith(Degree, StringComparison.OrdinalIgnoreCase))
            {
                var degree = rotation.Substring(0, rotation.Length - Degree.Length);

                return double.Parse(degree) / 65536;
            }

            throw VmlConvert.NotSupported(rotation);
        }

        /// <summary>
        /// Inverse of ReadRotation: 90 × 65536 = 5898240, written "5898240f". The cast truncates
        /// toward zero, so parts smaller than 1/65536 of a degree are lost.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string WriteRotation(double rotation)
        {
            const string Degree = "f";

            var degree = (int)(rotation * 65536);

            return degree.ToString() + Degree;
        }

        /// <summary>
        /// Both flags start false. Each part between '|' or '/' must be exactly "x" or "y", so
        /// "x|y" sets both and "y" sets only the vertical flag. Any other part, including the
        /// single empty part an empty string produces, throws NotSupportedException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static void ReadFlip(string flip, out bool flipH, out bool flipV)
        {
            flipH = false;
            flipV = false;

            var values = flip.Split('|', '/');

            foreach (var value in values)
            {
                switch (value)
                {
                    case "x":
                        flipH = true;
                        break;

                    case "y":
                        flipV = true;
                        break;

                    default:
                        throw VmlConvert.NotSupported(value);
                }
            }
        }

        /// <summary>
        /// Gives null when neither flag is set; "x|y" is the form ReadFlip splits back into both
        /// flags.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string WriteFlip(bool flipH, bool flipV)
        {
            return flipH ? flipV ? "x|y" : "x" : flipV ? "y" : null;
        }

        /// <summary>
        /// Empty parts are removed before positions are assigned, so ",5pt" gives x = 5 and leaves
        /// y at the default instead of reading 5 as y. Missing parts keep the default values, and a
        /// null point throws NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static Point ReadPoint(string point, Point @default)
        {
            var values = point.Split(PointSeparator, StringSplitOptions.RemoveEmptyEntries);
            var x = values.Length >= 1 ? VmlConvert.ToPoint(values[0], @default.X) : @default.X;
            var y = values.Length >= 2 ? VmlConvert.ToPoint(values[1], @default.Y) : @default.Y;

            return new Point(x, y);
        }

        /// <summary>
        /// Writes "x,y" with both coordinates as rounded point values, such as "10pt,2.5pt".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static string WritePoint(Point point)
        {
            var x = VmlConvert.FromPoint(point.X);
            var y = VmlConvert.FromPoint(point.Y);

            return x + ',' + y;
        }

        /// <summary>
        /// A shape counts as closed unless its name ends with this exact suffix; the comparison is
        /// ordinal, so case matters and any prefix is allowed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        public static bool IsShapeClosed(string shapeName)
        {
            const string NonClosedShape = "_x0000_t32";

            return !shapeName.EndsWith(NonClosedShape, StringComparison.Ordinal);
        }

        /// <summary>
        /// The type name comes from T, so an enum value reports its enum type and a string argument
        /// reports "String".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static NotSupportedException NotSupported<T>(T value)
        {
            return VmlConvert.NotSupported(typeof(T).Name, Convert.ToString(value));
        }

        /// <summary>
        /// T cannot be inferred from a string argument, so calls reach this overload only with an
        /// explicit type argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static NotSupportedException NotSupported<T>(string value)
        {
            return VmlConvert.NotSupported(typeof(T).Name, value);
        }

        /// <summary>
        /// Example message: VML value 'x' of type String is not supported.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static NotSupportedException NotSupported(string valueType, string value)
        {
            var message = "VML value '" + value + "' of type " + valueType + " is not supported.";

            return new NotSupportedException(message);
        }

        #endregion
    }
}
