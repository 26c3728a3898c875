/*
 * Converts between VML attribute and style strings and the drawing model's values, in both
 * directions: lengths, colours, percentages, rotations, flips, points, anchors, wrapping and shape
 * kinds. Most values come in To/From pairs. Readers are lenient and fall back to a caller default
 * or a fixed value on input they do not recognise. Several writers instead throw the
 * NotSupportedException built by OpenXmlConvert for enum members they have no string for. Lengths
 * are read into points, and hex colours and unsupported-value errors are delegated to
 * OpenXmlConvert. The class holds no mutable state; its only shared data are read-only tables and
 * separators.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Torlavo.Compatibility;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
	internal static class VmlConvert
	{
		/// <summary>
		/// Number of decimal places that ToPoint and both FromPoint overloads round to.
		/// </summary>
		internal const int PointDigits = 2;

		/// <summary>
		/// Matches the whole alt text "Title: X - Description: Y" written by WriteMetadata.
		/// Singleline lets either part span newlines. Because Title is greedy, a title that itself
		/// contains " - Description: " is split at the last occurrence.
		/// </summary>
		private static readonly Regex altRegex = new Regex(@"\ATitle: (?<Title>.*) - Description: (?<Description>.*)\Z", RegexOptions.ExplicitCapture | RegexOptions.Compiled | RegexOptions.Singleline | RegexOptions.CultureInvariant);

		/// <summary>
		/// The sixteen named colours accepted by ToColor. Lookup ignores case, so "red" and "RED"
		/// both match.
		/// </summary>
		private static readonly IDictionary<string, Color> namedColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase) {
			{ "Black", new Color(0x000000) },
			{ "Silver", new Color(0xC0C0C0) },
			{ "Gray", new Color(0x808080) },
			{ "White", new Color(0xFFFFFF) },
			{ "Maroon", new Color(0x800000) },
			{ "Red", new Color(0xFF0000) },
			{ "Purple", new Color(0x800080) },
			{ "Fuchsia", new Color(0xFF00FF) },
			{ "Green", new Color(0x008000) },
			{ "Lime", new Color(0x00FF00) },
			{ "Olive", new Color(0x808000) },
			{ "Yellow", new Color(0xFFFF00) },
			{ "Navy", new Color(0x000080) },
			{ "Blue", new Color(0x0000FF) },
			{ "Teal", new Color(0x008080) },
			{ "Aqua", new Color(0x00FFFF) },
		};

		private static readonly char[] StyleSeparator = new char[] { ';' };
		private static readonly char[] StylePropertySeparator = new char[] { ':' };
		/// <summary>
		/// Splits inset lists and named-colour values on commas or spaces.
		/// </summary>
		private static readonly char[] InsetSeparator = new char[] { ',', ' ' };
		private static readonly char[] PointSeparator = new char[] { ',' };

		public static readonly object PreservationKey = new object();

		/// <summary>
		/// Lazy iterator that yields each "name:value" declaration with the name and value trimmed
		/// and lowercased. Each declaration is split only at its first colon, so "a:b:c" yields
		/// ("a", "b:c"). Declarations with no colon are copied to styleBuilder followed by ';'.
		/// That copying happens only as the caller enumerates, so a partially consumed sequence
		/// leaves the builder partly filled.
		/// </summary>
		public static IEnumerable<KeyValuePair<string, string>> GetStyleProperties(string style, StringBuilder styleBuilder)
		{
			foreach (string cssProperty in style.Split(StyleSeparator, StringSplitOptions.RemoveEmptyEntries))
			{
				string[] keyvalue = cssProperty.Split(StylePropertySeparator, 2);
				if (keyvalue.Length == 2)
				{
					yield return new KeyValuePair<string, string>(
						keyvalue[0].Trim().ToLowerInvariant(),
						keyvalue[1].Trim().ToLowerInvariant());
				}
				else
				{
					styleBuilder.Append(cssProperty).Append(';');
				}
			}
		}

		/// <summary>
		/// Appends "name:value;" and returns the same builder, so calls can be chained.
		/// </summary>
		public static StringBuilder AppendStyleProperty(StringBuilder styleBuilder, string name, string value)
		{
			return styleBuilder.AppendFormat(CultureInfo.InvariantCulture, "{0}:{1};", name, value);
		}

		#region Small scalars

		public static double ToPoint(string length, double @default)
		{
			return Math.Round(ToLengthValue(length, @default), PointDigits);
		}

		/// <summary>
		/// Convert point values to string format suitable for Shape style attributes in VML
		/// </summary>
		/// <param name="point">Geometry length in point unit</param>
		/// <returns>VML Shape's style attribute format string</returns>
		public static string FromPoint(double point)
		{
			// For example, 12.3456 becomes "12.35pt"; the invariant culture keeps '.' as the
			// decimal separator.
			return Math.Round(point, PointDigits).ToString("G", CultureInfo.InvariantCulture) + "pt";
		}

		/// <summary>
		/// Convert point values to string format suitable for Shape's attributes in VML
		/// </summary>
		/// <param name="point">Geometry length in point unit</param>
		/// <param name="isPartOfGroup">define if we must to convert to normal point or coordonate in a group point</param>
		/// <returns>VML Shape's attribute format string</returns>
		public static string FromPoint(double point, bool isPartOfGroup)
		{
			if (!isPartOfGroup)
			{
				return FromPoint(point);
			}
			// Inside a group the value is converted from points to pixels and written with no unit
			// suffix.
			return Math.Round(LengthUnitConverter.Convert(point, LengthUnit.Point, LengthUnit.Pixel), PointDigits).ToString(CultureInfo.InvariantCulture);
		}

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
				if (unit != null && double.TryParse(length.Substring(0, length.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
					return LengthUnitConverter.Convert(value, (LengthUnit)unit, LengthUnit.Point);
			}

			if (double.TryParse(length, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
				return LengthUnitConverter.Convert(value, defaultUnit, LengthUnit.Point);

			return @default;
		}

		/// <summary>
		/// Returns null when the value is not a plain integer, including when value is null.
		/// </summary>
		public static int? ToZIndex(string value)
		{
			int zIndex;
			if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out zIndex))
				return null;

			return zIndex;
		}

		/// <summary>
		/// Case-insensitive, so "PT", "pt" and "Pt" all give Point.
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
		#endregion

		#region Shape types
		/// <summary>
		/// Matching is case-sensitive; any unlisted name, including "shape", maps to Custom.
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
		/// Custom and any other unmapped value write "shape", which ToShapeType reads back as
		/// Custom.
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
		/// Extracts a numeric shape-type code from a type reference. Surrounding whitespace and one
		/// leading '#' are removed first, so "#_x0000_t202" gives 202 and "shapetype_75" gives 75.
		/// A "_x0000_m" reference takes the code from the shapetype argument's Spt. Empty input, an
		/// unknown prefix, or a non-integer suffix returns -1.
		/// </summary>
		public static int ToShapeTypeCode(string value, VmlShapeType shapetype)
		{
			if (string.IsNullOrEmpty(value))
				return -1;

			value = value.Trim();
			if (value.StartsWith("#", StringComparison.Ordinal))
				value = value.Substring(1);
			if (value.StartsWith("_x0000_t", StringComparison.Ordinal))
			{
				value = value.Substring("_x0000_t".Length);
				int shape;
				if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out shape))
					return -1;
				return shape;
			}
			else if (value.StartsWith("_x0000_m", StringComparison.Ordinal))
			{
				return shapetype.Spt ?? -1;
			}
			else if (value.StartsWith("shapetype_"))
			{
				value = value.Substring("shapetype_".Length);
				int shape;
				if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out shape))
					return -1;
				return shape;
			}

			return -1;
		}
		#endregion

		#region Positioning anchors
		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value, HorizontalPositionAnchor @default)
		{
			switch (value)
			{
				case "margin": return HorizontalPositionAnchor.Margin;
				case "page": return HorizontalPositionAnchor.Page;
				case "char": return HorizontalPositionAnchor.Character;
				case "left-margin-area": return HorizontalPositionAnchor.LeftMargin;
				case "right-margin-area": return HorizontalPositionAnchor.RightMargin;
				// The inner/outer area names map to OutsideMargin/InsideMargin here, and
				// FromHorizontalPositionAnchor maps them back the same way. A value therefore
				// round-trips unchanged, and changing one side alone would swap them.
				case "inner-margin-area": return HorizontalPositionAnchor.OutsideMargin;
				case "outer-margin-area": return HorizontalPositionAnchor.InsideMargin;
				default: return @default;
			}
		}

		/// <summary>
		/// Defaults to Column, which is what "text" reads as, since "text" is not listed in the
		/// switch.
		/// </summary>
		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
		{
			return ToHorizontalPositionAnchor(value, HorizontalPositionAnchor.Column);
		}

		public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor value)
		{
			switch (value)
			{
				case HorizontalPositionAnchor.Margin: return "margin";
				case HorizontalPositionAnchor.Page: return "page";
				case HorizontalPositionAnchor.Character: return "char";
				case HorizontalPositionAnchor.Column: return "text";
				case HorizontalPositionAnchor.LeftMargin:
				// TopLeftCorner has no string of its own; it is written as the left margin area
				// and reads back as LeftMargin.
				case HorizontalPositionAnchor.TopLeftCorner:
					return "left-margin-area";

				case HorizontalPositionAnchor.RightMargin: return "right-margin-area";
				case HorizontalPositionAnchor.OutsideMargin: return "inner-margin-area";
				case HorizontalPositionAnchor.InsideMargin: return "outer-margin-area";

				default: throw NotSupported(value);
			}
		}

		/// <summary>
		/// Anything not listed, including "absolute" and null, reads as Absolute.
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

		/// <summary>
		/// Unlike the horizontal mapping, inner and outer map directly to InsideMargin and
		/// OutsideMargin here.
		/// </summary>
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
		/// "text" is not listed, so it reaches the Paragraph default, which
		/// FromVerticalPositionAnchor writes back as "text".
		/// </summary>
		public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
		{
			return ToVerticalPositionAnchor(value, VerticalPositionAnchor.Paragraph);
		}

		public static string FromVerticalPositionAnchor(VerticalPositionAnchor value)
		{
			switch (value)
			{
				case VerticalPositionAnchor.Margin: return "margin";
				case VerticalPositionAnchor.Page: return "page";
				case VerticalPositionAnchor.Line: return "line";

				case VerticalPositionAnchor.TopMargin:
				// TopLeftCorner is written as the top margin area and reads back as TopMargin.
				case VerticalPositionAnchor.TopLeftCorner:
					return "top-margin-area";

				case VerticalPositionAnchor.BottomMargin: return "bottom-margin-area";
				case VerticalPositionAnchor.InsideMargin: return "inner-margin-area";
				case VerticalPositionAnchor.OutsideMargin: return "outer-margin-area";
				case VerticalPositionAnchor.Paragraph: return "text";
				default: throw NotSupported(value);
			}
		}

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
		#endregion

		#region Text wrapping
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

		public static string FromTextWrappingStyle(TextWrappingStyle value)
		{
			switch (value)
			{
				case TextWrappingStyle.Square: return "square";
				case TextWrappingStyle.Through: return "through";
				case TextWrappingStyle.Tight: return "tight";
				case TextWrappingStyle.TopAndBottom: return "topAndBottom";
				case TextWrappingStyle.BehindText:
				case TextWrappingStyle.InFrontOfText:
					return "none";
				default:
					throw NotSupported(value);
			}
		}

		/// <summary>
		/// Unlisted values, including "both" and null, read as Both.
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
				default:
					throw NotSupported(value);
			}
		}
		#endregion

		#region Alignment
		/// <summary>
		/// Every other value, including "top" variants and null, reads as Top.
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

		public static string FromVerticalAlignment(VerticalAlignment value)
		{
			switch (value)
			{
				case VerticalAlignment.Center: return "middle";
				case VerticalAlignment.Bottom: return "bottom";
				default: return "top";
			}
		}
		#endregion

		#region Padding
		/// <summary>
		/// Reads up to four inset lengths in left, top, right, bottom order. Each length is in
		/// pixels unless it carries a unit. ", " is collapsed to "," first so that a comma followed
		/// by a space does not produce an empty piece. Split is capped at four pieces, so a fifth
		/// value stays glued to the fourth ("4pt,5pt"), which then fails to parse. Missing or
		/// unparsable sides keep the TextBoxFormat.DefaultInternalMargin value; for example, ",5pt"
		/// keeps the default left and sets top to 5.
		/// </summary>
		public static Padding ToInternalMargin(string inset)
		{
			inset = inset.Replace(", ", ",");

			string[] insets = inset.Split(InsetSeparator, 4);
			Padding result = TextBoxFormat.DefaultInternalMargin;
			return insets == null || insets.Length == 0 ? result : new Padding(
				insets.Length > 0 ? ToLengthValue(insets[0], result.Left) : result.Left,
				insets.Length > 1 ? ToLengthValue(insets[1], result.Top) : result.Top,
				insets.Length > 2 ? ToLengthValue(insets[2], result.Right) : result.Right,
				insets.Length > 3 ? ToLengthValue(insets[3], result.Bottom) : result.Bottom);
		}

		public static string FromInternalMargin(Padding padding)
		{
			// Writes all four sides in points, such as "3.6pt,1.8pt,3.6pt,1.8pt", which
			// ToInternalMargin reads back through its unit suffixes.
			return FromPoint(padding.Left) + ',' + FromPoint(padding.Top) + ',' + FromPoint(padding.Right) + ',' + FromPoint(padding.Bottom);
		}
		#endregion

		#region Color types
		public static Color ToColor(string color, Color @default)
		{
			if (string.IsNullOrEmpty(color))
				return @default;

			if (color.Length > 1 && color[0] == '#')
			{
				color = color.Substring(1);

				// Short hex form is expanded by doubling each digit, so "f0a" becomes "ff00aa".
				if (color.Length == 3)
					color = new string(color[0], 2) + new string(color[1], 2) + new string(color[2], 2);

				// Fewer than six hex digits (other than the three-digit form) cannot be a full
				// colour, so @default is returned.
				if (color.Length < 6)
					return @default;

				return OpenXmlConvert.ToColor(color, false);
			}
			else
			{
				Color result;
				// Only the text before the first comma or space is looked up, so "red [10]"
				// resolves to Red. A lone "#" also comes here because of the Length > 1 check, and
				// returns @default.
				if (!namedColors.TryGetValue(color.Split(InsetSeparator)[0], out result))
					return @default;
				return result;
			}
		}

		public static string FromColor(Color color)
		{
			// An empty colour yields null rather than a string.
			if (color.IsEmpty)
				return null;

			return '#' + OpenXmlConvert.FromColor(color, false);
		}
		#endregion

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
			else
			{
				if (!double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
					return @default;
				return value;
			}
		}

		public static string FromPercent(double value)
		{
			// A value that survives rounding to two decimals is written plainly, so 0.5 gives
			// "0.5". Anything finer is written in fixed form, so 1/3 gives Round(21845.33) =
			// 21845, written as "21845f".
			double roundedValue = Math.Round(value, 2);
			if (roundedValue == value)
				return roundedValue.ToString(CultureInfo.InvariantCulture);
			return ((int)Math.Round(value * 65536)).ToString(CultureInfo.InvariantCulture) + 'f';
		}

		public static byte ToOpacity(string opacity, byte @default)
		{
			// The byte default is scaled to a 0–1 fraction so ToPercent can return it. The result
			// is scaled back by 255 and truncated, so "50%" gives 127.5 and then 127.
			return (byte)(ToPercent(opacity, @default / 255.0) * 255.0);
		}

		public static byte ToOpacity(string opacity)
		{
			return ToOpacity(opacity, 255);
		}

		public static string FromOpacity(byte a)
		{
			// For example, 255 gives "1", while 128 gives 128/255 = 0.50196, which is not
			// two-decimal exact and so is written as "32897f".
			return FromPercent(a / 255.0);
		}

		/// <summary>
		/// Reads the three layouts WriteMetadata produces: a full match fills both fields, a bare
		/// "Title: " prefix fills only Title, and anything else becomes the Description. Null or
		/// empty alt returns null. A description written alone that happens to begin with "Title: "
		/// therefore reads back as a title.
		/// </summary>
		public static DrawingMetadata ReadMetadata(string alt)
		{
			if (string.IsNullOrEmpty(alt))
				return null;

			Match match = altRegex.Match(alt);
			if (match.Success)
			{
				return new DrawingMetadata {
					Title = match.Groups["Title"].Value,
					Description = match.Groups["Description"].Value
				};
			}

			if (alt.StartsWith("Title: ", StringComparison.Ordinal))
			{
				return new DrawingMetadata {
					Title = alt.Substring("Title: ".Length)
				};
			}

			return new DrawingMetadata { Description = alt };
		}

		public static string WriteMetadata(DrawingMetadata metadata)
		{
			// Returns null when there is nothing to write, and otherwise picks the shortest layout
			// ReadMetadata can parse back.
			if (string.IsNullOrEmpty(metadata.Title) && string.IsNullOrEmpty(metadata.Description))
				return null;
			if (string.IsNullOrEmpty(metadata.Description))
				return string.Format(CultureInfo.InvariantCulture, "Title: {0}", metadata.Title);
			if (string.IsNullOrEmpty(metadata.Title))
				return metadata.Description;
			return string.Format(CultureInfo.InvariantCulture, "Title: {0} - Description: {1}", metadata.Title, metadata.Description);
		}

		/// <summary>
		/// An "fd" suffix marks units of 1/65536 degree, so "5898240fd" gives 90. Negative results
		/// are shifted by 360, so "-90" gives 270. Non-integer text, such as "45.5", gives 0.
		/// rotation must be non-null.
		/// </summary>
		public static double ReadRotation(string rotation)
		{
			bool fd = false;
			if (rotation.EndsWith("fd", StringComparison.OrdinalIgnoreCase))
			{
				fd = true;
				rotation = rotation.Substring(0, rotation.Length - 2);
			}

			int rotationValue;
			if (int.TryParse(rotation, NumberStyles.Integer, CultureInfo.InvariantCulture, out rotationValue))
			{
				double doubleRot = fd ? rotationValue / 65536.0 : rotationValue;
				if (doubleRot < 0)
					doubleRot = 360 + doubleRot;
				return doubleRot;
			}
			else
			{
				return 0;
			}
		}

		/// <summary>
		/// Zero yields null. Angles over 180 are written as negatives, so 270 is written as "-90",
		/// which ReadRotation returns as 270. Whole degrees are written plainly. Fractions switch
		/// to the fd form with truncation, so 45.5 gives 45.5 × 65536 = 2981888, written as
		/// "2981888fd".
		/// </summary>
		public static string WriteRotation(double rotation)
		{
			if (rotation == 0)
				return null;

			// normalize
			if (rotation > 180)
				rotation -= 360;

			int rotationValue = (int)rotation;
			string fd = string.Empty;
			if (rotationValue != rotation)
			{
				rotationValue = (int)(rotation * 65536);
				fd = "fd";
			}
			return rotationValue.ToString(CultureInfo.InvariantCulture) + fd;
		}

		/// <summary>
		/// Returns null when neither axis is flipped.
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

		/// <summary>
		/// Each coordinate is read like ToPoint, with pixels as the unit for bare numbers, and
		/// falls back to the matching default coordinate. Empty pieces are dropped before indexing,
		/// so ",5" yields x = 5 and the default y, not y = 5.
		/// </summary>
		public static Point ReadPoint(string point, Point @default)
		{
			if (point == null)
				return @default;

			string[] coords = point.Split(PointSeparator, StringSplitOptions.RemoveEmptyEntries);
			double x = (coords != null && coords.Length > 0) ? ToPoint(coords[0], @default.X) : @default.X;
			double y = (coords != null && coords.Length > 1) ? ToPoint(coords[1], @default.Y) : @default.Y;

			return new Point(x, y);
		}

		/// <summary>
		/// Group members write unitless pixel coordinates; others write "pt" values.
		/// </summary>
		public static string WritePoint(Point point, bool isPartOfGroup = false)
		{
			return FromPoint(point.X, isPartOfGroup) + ',' + FromPoint(point.Y, isPartOfGroup);
		}

		public static bool IsShapeClosed(string shapeName)
		{
			// Only these three names count as open; every other name, including null, is treated
			// as closed.
			if ((shapeName == "line") || (shapeName == "polyline") || (shapeName == "curve"))
				return false;
			return true;
		}

		public static float ToBrightness(string text)
		{
			// The percent is doubled and rounded away from zero to two places, so "0.25" or
			// "16384f" gives 0.5. Missing text gives 0.
			return (float)Math.Round(ToPercent(text, 0) * 2, 2, MidpointRounding.AwayFromZero);
		}

		public static string FromBrightness(float brightness)
		{
			// Halves the brightness, undoing the doubling in ToBrightness.
			return FromPercent(brightness / 2);
		}

		public static float ToContrast(string text)
		{
			// One is subtracted from the percent, so "1" gives 0 and "2" gives 1. Missing or
			// unparsable text uses the 0 default and so gives -1.
			return (float)Math.Round(ToPercent(text, 0.0) - 1, 2, MidpointRounding.AwayFromZero);
		}

		public static string FromContrast(float contrast)
		{
			// Adds one back, so a contrast of 0 is written as "1".
			return FromPercent(contrast + 1);
		}

		/// <summary>
		/// Unrecognised or null values read as Medium.
		/// </summary>
		public static LineEndLength ToLineEndLength(string value)
		{
			switch (value)
			{
				case "short": return LineEndLength.Small;
				case "medium": return LineEndLength.Medium;
				case "long": return LineEndLength.Large;
				default:
					return LineEndLength.Medium;
			}
		}

		/// <summary>
		/// Unrecognised or null values read as Medium.
		/// </summary>
		public static LineEndWidth ToLineEndWidth(string value)
		{
			switch (value)
			{
				case "narrow": return LineEndWidth.Small;
				case "medium": return LineEndWidth.Medium;
				case "wide": return LineEndWidth.Large;
				default:
					return LineEndWidth.Medium;
			}
		}

		/// <summary>
		/// Unrecognised or null values read as None.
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
		/// Builds, but does not throw, the exception for an unmapped value; callers throw it. The
		/// value is rendered with the invariant culture, and the generic type's name labels it.
		/// </summary>
		private static NotSupportedException NotSupported<T>(T value)
		{
			return NotSupported<T>(Convert.ToString(value, CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// The explicit type argument keeps the label as the original value's type name, not
		/// "String".
		/// </summary>
		private static NotSupportedException NotSupported<T>(string value)
		{
			return NotSupported(typeof(T).Name, value);
		}

		private static NotSupportedException NotSupported(string valueType, string value)
		{
			return OpenXmlConvert.NotSupported(valueType, value);
		}
	}
}
