using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using RalsaLin.Office.Document;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document.WordML.Drawing
{
	internal static class WordMLVmlConvert
	{
		/// <summary>
		/// Number of decimals used when rounding points and when FromPercent decides whether a
		/// fraction can be written as a plain number.
		/// </summary>
		internal const int PointDigits = 2;
		/// <summary>
		/// A bare object, so it matches nothing but this exact instance.
		/// </summary>
		public static readonly object PreservationKey = new object();
		/// <summary>
		/// Matches the whole string "Title: X - Description: Y". Singleline lets either part span
		/// newlines. Because Title is greedy, a title that itself contains " - Description: " is
		/// split at the last occurrence. ExplicitCapture keeps only the two named groups.
		/// </summary>
		private static readonly Regex altRegex = new Regex(
			@"\ATitle: (?<Title>.*) - Description: (?<Description>.*)\Z",
			RegexOptions.ExplicitCapture | RegexOptions.Compiled | RegexOptions.Singleline | RegexOptions.CultureInvariant);

		/// <summary>
		/// Sixteen named colors, looked up case-insensitively. They are used only by ToColor when
		/// the value does not start with '#'.
		/// </summary>
		private static readonly IDictionary<string, Color> namedColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase) {
			 { "Black",	 new Color(0x000000)	},
			 { "Silver",	 new Color(0xC0C0C0)	},
			 { "Gray",		 new Color(0x808080)	},
			 { "White",		 new Color(0xFFFFFF)	},
			 { "Maroon",	 new Color(0x800000)	},
			 { "Red",		 new Color(0xFF0000)	},
			 { "Purple",	 new Color(0x800080)	},
			 { "Fuchsia",	 new Color(0xFF00FF)	},
			 { "Green",		 new Color(0x008000)	},
			 { "Lime",		 new Color(0x00FF00)	},
			 { "Olive",		 new Color(0x808000)	},
			 { "Yellow",	 new Color(0xFFFF00)	},
			 { "Navy",		 new Color(0x000080)	},
			 { "Blue",		 new Color(0x0000FF)	},
			 { "Teal",		 new Color(0x008080)	},
			 { "Aqua",		 new Color(0x00FFFF)	}
		 };

		/// <summary>
		/// A lazy iterator. styleBuilder is only filled as the caller enumerates, so read it after
		/// the loop has finished. Example: "width:10pt;foo;Height: 5PT" yields ("width","10pt") and
		/// ("height","5pt") and appends "foo;" to the builder.
		/// </summary>
		public static IEnumerable<KeyValuePair<string, string>> GetStyleProperties(string style, StringBuilder styleBuilder)
		{
			foreach (var entry in style.Split(StyleSeparator, StringSplitOptions.RemoveEmptyEntries))
			{
				// The count of 2 splits at the first ':' only, so a value that contains ':' stays
				// whole.
				var strs = entry.Split(StylePropertySeparator, 2);
				if (strs.Length != 2)
				{
					// An entry without ':' cannot be a property, so it is kept verbatim with its
					// ';' restored instead of being yielded.
					styleBuilder.Append(entry).Append(';');
					continue;
				}

				// Both name and value are trimmed and lower-cased, so callers can compare them
				// without worrying about case or padding.
				yield return new KeyValuePair<string, string>(strs[0].Trim().ToLowerInvariant(), strs[1].Trim().ToLowerInvariant());
			}
		}

		public static StringBuilder AppendStyleProperty(StringBuilder styleBuilder, string name, string value)
		{
			// Writes "name:value;" with invariant formatting, matching the form GetStyleProperties
			// splits.
			return styleBuilder.AppendFormat(CultureInfo.InvariantCulture, "{0}:{1};", name, value);
		}

		/// <summary>
		/// Bare numbers are read as pixels. Both the parsed result and the fallback are rounded to
		/// two decimals, so "12.3456pt" gives 12.35.
		/// </summary>
		public static double ToPoint(string length, double @default)
		{
			return Math.Round(ToLengthValue(length, @default), PointDigits);
		}

		public static string FromPoint(double point)
		{
			// 12.3456 becomes "12.35pt"; the "G" format never uses a culture's decimal comma.
			return Math.Round(point, PointDigits).ToString("G", CultureInfo.InvariantCulture) + "pt";
		}

		/// <summary>
		/// Inside a group, coordinates are written as bare numbers with no "pt" unit.
		/// </summary>
		public static string FromPoint(double point, bool isPartOfGroup)
		{
			if (!isPartOfGroup)
				return FromPoint(point);
			return Math.Round(point, PointDigits).ToString(CultureInfo.InvariantCulture);
		}

		private static double ToLengthValue(string length, double @default)
		{
			// Pixel is the unit assumed for a value that has no suffix.
			return ToLengthValue(length, LengthUnit.Pixel, @default);
		}

		/// <summary>
		/// A null length throws, because its Length is read first. A string with an unrecognised
		/// suffix such as "5em" fails both parses. The fallback is returned as given, with no unit
		/// conversion.
		/// </summary>
		public static double ToLengthValue(string length, LengthUnit defaultUnit, double @default)
		{
			double value;
			
			// More than two characters are needed, so at least one character precedes the suffix;
			// "pt" alone is parsed as a plain number and fails.
			if (length.Length > 2)
			{
				LengthUnit? unit = ToLengthUnit(length.Substring(length.Length - 2));
				if (unit != null && double.TryParse(length.Substring(0, length.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
					return LengthUnitConverter.Convert(value, unit.Value, LengthUnit.Point);
			}

			// "10" is read in defaultUnit and then converted to points.
			if (double.TryParse(length, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
				return LengthUnitConverter.Convert(value, defaultUnit, LengthUnit.Point);

			return @default;
		}

		/// <summary>
		/// Returns null for anything that is not a whole integer. Negative values are kept.
		/// </summary>
		public static int? ToZIndex(string value)
		{
			int number;
			if (int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out number))
				return number;

			return null;
		}

		/// <summary>
		/// Upper-casing makes the suffix case-insensitive, so "PT", "pt" and "Pt" all match.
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
			}

			return null;
		}

		/// <summary>
		/// The match is ordinal and case-sensitive, so "RightArrow" is not "rightArrow". Any
		/// unlisted name becomes Custom. Every listed name maps back to itself through
		/// FromShapeType.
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
			}

			return ShapeType.Custom;
		}

		/// <summary>
		/// Custom and any other unlisted value give "shape" rather than throwing, unlike the
		/// position writers.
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
			}

			return "shape";
		}

		/// <summary>
		/// Returns -1 for null, empty or unrecognised text. A leading '#' is removed first, so
		/// "#_x0000_t202" becomes "_x0000_t202", then "202", then 202. shapetype is read only in
		/// the "_x0000_m" branch.
		/// </summary>
		public static int ToShapeTypeCode(string value, WordMLVmlShapeType shapetype)
		{
			if (string.IsNullOrEmpty(value)) return -1;

			value = value.Trim();

			if (value.StartsWith("#", StringComparison.Ordinal))
				value = value.Substring(1);

			if (value.StartsWith("_x0000_t", StringComparison.Ordinal))
			{
				value = value.Substring("_x0000_t".Length);
				int number;
				// The suffix must be an integer; "_x0000_tabc" gives -1.
				if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out number)) return -1;
				return number;
			}

			if (value.StartsWith("_x0000_m", StringComparison.Ordinal))
			{
				// An "_x0000_m" reference has no number of its own, so the code comes from the
				// shapetype's Spt, or -1 when that is null.
				return shapetype.Spt ?? -1;
			}

			if (value.StartsWith("shapetype_"))
			{
				value = value.Substring("shapetype_".Length);
				int number;
				if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out number)) return -1;
				return number;
			}

			return -1;
		}

		/// <summary>
		/// Any unlisted value, including "text", returns the caller's default.
		/// </summary>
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
			}

			return @default;
		}

		/// <summary>
		/// Column is the default, and FromHorizontalPositionAnchor writes Column as "text", so
		/// "text" reads back as Column.
		/// </summary>
		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
		{
			return ToHorizontalPositionAnchor(value, HorizontalPositionAnchor.Column);
		}

		/// <summary>
		/// LeftMargin and TopLeftCorner both write "left-margin-area", so TopLeftCorner reads back
		/// as LeftMargin. Any other value throws.
		/// </summary>
		public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor value)
		{
			switch (value)
			{
				case HorizontalPositionAnchor.Margin: return "margin";
				case HorizontalPositionAnchor.Page: return "page";
				case HorizontalPositionAnchor.Character: return "char";
				case HorizontalPositionAnchor.LeftMargin:
				case HorizontalPositionAnchor.TopLeftCorner: return "left-margin-area";
				case HorizontalPositionAnchor.RightMargin: return "right-margin-area";
				case HorizontalPositionAnchor.OutsideMargin: return "outer-margin-area";
				case HorizontalPositionAnchor.InsideMargin: return "inner-margin-area";
				case HorizontalPositionAnchor.Column: return "text";
			}

			throw NotSupported(value);
		}

		/// <summary>
		/// Unlisted text, including "absolute", gives Absolute.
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
			}

			return HorizontalPositionType.Absolute;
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
			}

			throw NotSupported(value);
		}

		/// <summary>
		/// Mirrors the horizontal reader. "top-margin-area" and "bottom-margin-area" replace the
		/// left and right margin areas, and "text" falls to the default.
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
			}

			return @default;
		}

		/// <summary>
		/// Paragraph is the default, which the writer emits as "text", so the two round-trip.
		/// </summary>
		public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
		{
			return ToVerticalPositionAnchor(value, VerticalPositionAnchor.Paragraph);
		}

		/// <summary>
		/// TopLeftCorner shares "top-margin-area" with TopMargin and reads back as TopMargin.
		/// Unlisted values throw.
		/// </summary>
		public static string FromVerticalPositionAnchor(VerticalPositionAnchor value)
		{
			switch (value)
			{
				case VerticalPositionAnchor.Margin: return "margin";
				case VerticalPositionAnchor.Page: return "page";
				case VerticalPositionAnchor.Line: return "line";
				case VerticalPositionAnchor.TopMargin:
				case VerticalPositionAnchor.TopLeftCorner: return "top-margin-area";
				case VerticalPositionAnchor.BottomMargin: return "bottom-margin-area";
				case VerticalPositionAnchor.InsideMargin: return "inner-margin-area";
				case VerticalPositionAnchor.OutsideMargin: return "outer-margin-area";
				case VerticalPositionAnchor.Paragraph: return "text";
			}

			throw NotSupported(value);
		}

		/// <summary>
		/// Anything unlisted, including "absolute", gives Absolute.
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
			}

			return VerticalPositionType.Absolute;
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
			}

			throw NotSupported(value);
		}

		/// <summary>
		/// "none" is not matched and returns the default. The text alone cannot tell BehindText
		/// from InFrontOfText, so the caller's default decides.
		/// </summary>
		public static TextWrappingStyle ToTextWrappingStyle(string value, TextWrappingStyle @default)
		{
			switch (value)
			{
				case "square": return TextWrappingStyle.Square;
				case "through": return TextWrappingStyle.Through;
				case "tight": return TextWrappingStyle.Tight;
				case "topAndBottom": return TextWrappingStyle.TopAndBottom;
			}

			return @default;
		}

		/// <summary>
		/// BehindText and InFrontOfText both write "none". Any other unlisted value throws.
		/// </summary>
		public static string FromTextWrappingStyle(TextWrappingStyle value)
		{
			switch (value)
			{
				case TextWrappingStyle.Square: return "square";
				case TextWrappingStyle.Through: return "through";
				case TextWrappingStyle.Tight: return "tight";
				case TextWrappingStyle.TopAndBottom: return "topAndBottom";
				case TextWrappingStyle.BehindText:
				case TextWrappingStyle.InFrontOfText: return "none";
			}

			throw NotSupported(value);
		}

		/// <summary>
		/// Anything unlisted, including "both", gives Both.
		/// </summary>
		public static WrapTextType ToWrapTextType(string value)
		{
			switch (value)
			{
				case "largest": return WrapTextType.Largest;
				case "left": return WrapTextType.Left;
				case "right": return WrapTextType.Right;
			}

			return WrapTextType.Both;
		}

		public static string FromWrapTextType(WrapTextType value)
		{
			switch (value)
			{
				case WrapTextType.Largest: return "largest";
				case WrapTextType.Left: return "left";
				case WrapTextType.Right: return "right";
				case WrapTextType.Both: return "both";
			}

			throw NotSupported(value);
		}

		/// <summary>
		/// "middle" or "middle-center" gives Center, and the four bottom forms give Bottom. Every
		/// other value, including null, gives Top.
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
			}

			return VerticalAlignment.Top;
		}

		/// <summary>
		/// Only the plain forms are written; anything other than Center or Bottom writes "top"
		/// without throwing.
		/// </summary>
		public static string FromVerticalAlignment(VerticalAlignment value)
		{
			switch (value)
			{
				case VerticalAlignment.Center: return "middle";
				case VerticalAlignment.Bottom: return "bottom";
			}

			return "top";
		}

		private static readonly char[] StyleSeparator = new[] { ';' };
		private static readonly char[] StylePropertySeparator = new[] { ':' };
		/// <summary>
		/// Also used by ToColor to cut a color name at its first comma or space.
		/// </summary>
		private static readonly char[] InsetSeparator = new[] { ',', ' ' };

		/// <summary>
		/// The parts are left, top, right and bottom. Each part is parsed by ToLengthValue with
		/// pixels as the default unit and no rounding. A missing or unparsable part takes that side
		/// of TextBoxFormat.DefaultInternalMargin. Example: "4pt, 2pt" gives left 4 and top 2, with
		/// the default right and bottom.
		/// </summary>
		public static Padding ToInternalMargin(string inset)
		{
			// Folding ", " into "," stops a comma followed by a space from producing an extra
			// empty part.
			inset = inset.Replace(", ", ",");

			// With a count of 4, any text after the third separator stays in the fourth part. That
			// part then usually fails to parse and takes the default bottom.
			string[] insets = inset.Split(InsetSeparator, 4);
			Padding defaultPadding = TextBoxFormat.DefaultInternalMargin;
			if (insets == null || insets.Length == 0)
				return defaultPadding;

			return new Padding(
				insets.Length > 0 ? ToLengthValue(insets[0], defaultPadding.Left) : defaultPadding.Left,
				insets.Length > 1 ? ToLengthValue(insets[1], defaultPadding.Top) : defaultPadding.Top,
				insets.Length > 2 ? ToLengthValue(insets[2], defaultPadding.Right) : defaultPadding.Right,
				insets.Length > 3 ? ToLengthValue(insets[3], defaultPadding.Bottom) : defaultPadding.Bottom
			);
		}

		public static string FromInternalMargin(Padding padding)
		{
			// Writes all four sides with "pt" units, rounded, in the same order that
			// ToInternalMargin reads them.
			return FromPoint(padding.Left) + "," + FromPoint(padding.Top) + "," + FromPoint(padding.Right) + "," + FromPoint(padding.Bottom);
		}

		/// <summary>
		/// Null or empty text gives the default. "#abc" is doubled out to "aabbcc". Hex shorter
		/// than six digits after the '#' gives the default, and longer hex is passed on unchanged.
		/// </summary>
		public static Color ToColor(string color, Color @default)
		{
			if (string.IsNullOrEmpty(color)) return @default;

			// A lone "#" has length 1, so it skips this branch, fails the name lookup and gives
			// the default.
			if (color.Length > 1 && color[0] == '#')
			{
				color = color.Substring(1);
				if (color.Length == 3) color = new string(color[0], 2) + new string(color[1], 2) + new string(color[2], 2);
				if (color.Length < 6) return @default;
				return WordMLConvert.ToColor(color, false);
			}

			Color result;
			// Only the first token is looked up, so "red [10]" is read as "red". An unknown name
			// gives the default.
			if (!namedColors.TryGetValue(color.Split(InsetSeparator)[0], out result)) return @default;
			return result;
		}

		/// <summary>
		/// An empty color returns null, so no attribute text is produced. Otherwise the result is
		/// '#' followed by the hex digits.
		/// </summary>
		public static string FromColor(Color color)
		{
			if (color.IsEmpty) return null;
			return "#" + WordMLConvert.FromColor(color, false);
		}

		/// <summary>
		/// "50%" gives 0.5. A trailing "f" means units of 1/65536, so "32768f" gives 0.5. A bare
		/// "0.5" is returned as is. Unparsable text returns the default, unscaled.
		/// </summary>
		public static double ToPercent(string text, double @default)
		{
			if (string.IsNullOrEmpty(text)) return @default;

			double number;
			if (text.EndsWith("%", StringComparison.OrdinalIgnoreCase))
			{
				if (!double.TryParse(text.Substring(0, text.Length - 1), NumberStyles.Float, CultureInfo.InvariantCulture, out number))
					return @default;
				return number / 100.0;
			}
			else if (text.EndsWith("f", StringComparison.OrdinalIgnoreCase))
			{
				if (!double.TryParse(text.Substring(0, text.Length - 1), NumberStyles.Float, CultureInfo.InvariantCulture, out number))
					return @default;
				return number / 65536.0;
			}
			else
			{
				if (!double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out number))
					return @default;
				return number;
			}
		}

		/// <summary>
		/// A value with at most two decimals is written plainly, so 0.5 gives "0.5". Otherwise it
		/// is written in 65536ths: 0.333 rounds to 0.33, which differs, so the result is "21823f"
		/// (0.333 × 65536 = 21823.488).
		/// </summary>
		public static string FromPercent(double value)
		{
			double value100 = Math.Round(value, PointDigits);
			if (value100 == value)
				return value100.ToString(CultureInfo.InvariantCulture);
			return ((int)Math.Round(value * 65536)).ToString(CultureInfo.InvariantCulture) + "f";
		}

		public static byte ToOpacity(string opacity, byte @default)
		{
			// The default byte is turned into a fraction first, so the fallback comes back
			// unchanged: 255 gives 1.0, then 255. The cast truncates, so "50%" gives 127.5, then
			// 127.
			return (byte)(ToPercent(opacity, @default / 255.0) * 255.0);
		}

		public static byte ToOpacity(string opacity)
		{
			return ToOpacity(opacity, 255);
		}

		/// <summary>
		/// 127 becomes 127/255 ≈ 0.49804, which is written as "32640f". Reading that back gives
		/// 32640/65536 × 255 ≈ 127.002, which truncates to 127.
		/// </summary>
		public static string FromOpacity(byte a)
		{
			return FromPercent(a / 255.0);
		}

		/// <summary>
		/// Null or empty gives null. The full pattern fills both fields, a bare "Title: " prefix
		/// fills only Title, and any other text becomes the Description.
		/// </summary>
		public static DrawingMetadata ReadMetadata(string alt)
		{
			if (string.IsNullOrEmpty(alt)) return null;

			Match match = altRegex.Match(alt);
			if (match.Success)
				return new DrawingMetadata { Title = match.Groups["Title"].Value, Description = match.Groups["Description"].Value };

			if (alt.StartsWith("Title: ", StringComparison.Ordinal))
				return new DrawingMetadata { Title = alt.Substring("Title: ".Length) };

			return new DrawingMetadata { Description = alt };
		}

		/// <summary>
		/// The inverse of ReadMetadata. It returns null when both fields are empty and dereferences
		/// metadata without a null check.
		/// </summary>
		public static string WriteMetadata(DrawingMetadata metadata)
		{
			if (string.IsNullOrEmpty(metadata.Title) && string.IsNullOrEmpty(metadata.Description)) return null;
			if (string.IsNullOrEmpty(metadata.Description)) return string.Format(CultureInfo.InvariantCulture, "Title: {0}", metadata.Title);
			if (string.IsNullOrEmpty(metadata.Title)) return metadata.Description;
			return string.Format(CultureInfo.InvariantCulture, "Title: {0} - Description: {1}", metadata.Title, metadata.Description);
		}

		/// <summary>
		/// A trailing "fd" means units of 1/60000 degree, so "5400000fd" gives 90. Non-integers
		/// such as "45.5" give 0. A negative result has 360 added once, so "-90" gives 270. A null
		/// string throws at EndsWith.
		/// </summary>
		public static double ReadRotation(string rotation)
		{
			bool isFixed = false;
			
			if (rotation.EndsWith("fd", StringComparison.OrdinalIgnoreCase))
			{
				isFixed = true;
				rotation = rotation.Substring(0, rotation.Length - 2);
			}

			int value;
			if (int.TryParse(rotation, NumberStyles.Integer, CultureInfo.InvariantCulture, out value))
			{
				double result = isFixed ? value / 60000.0 : value;
				if (result < 0.0) result = 360.0 + result;
				return result;
			}

			return 0.0;
		}

		/// <summary>
		/// Zero gives null. Angles above 180 are written as negatives, so 270 gives "-90". A
		/// fractional angle switches to "fd" units: 45.5 gives "2730000fd", which ReadRotation
		/// turns back into 45.5.
		/// </summary>
		public static string WriteRotation(double rotation)
		{
			if (rotation == 0.0) return null;
			if (rotation > 180.0) rotation -= 360.0;
			int value = (int)rotation;
			string suffix = string.Empty;

			if (value != rotation)
			{
				value = (int)(rotation * 60000.0);
				suffix = "fd";
			}

			return value.ToString(CultureInfo.InvariantCulture) + suffix;
		}

		/// <summary>
		/// Null when neither axis is flipped.
		/// </summary>
		public static string WriteFlip(bool flipH, bool flipV)
		{
			if (flipH && flipV) return "x y";
			if (flipH) return "x";
			if (flipV) return "y";
			return null;
		}

		private static readonly char[] PointSeparator = new[] { ',' };

		/// <summary>
		/// Null gives the default point. Empty entries are removed, so ",5" leaves one value, and 5
		/// becomes X. Each part goes through ToPoint, which assumes pixels and rounds to two
		/// decimals, and a missing part keeps the default's coordinate.
		/// </summary>
		public static Point ReadPoint(string point, Point @default)
		{
			if (point == null) return @default;

			string[] values = point.Split(PointSeparator, StringSplitOptions.RemoveEmptyEntries);
			
			double x = values != null && values.Length > 0
				? ToPoint(values[0], @default.X)
				: @default.X;
			double y = values != null && values.Length > 1
				? ToPoint(values[1], @default.Y)
				: @default.Y;

			return new Point(x, y);
		}

		/// <summary>
		/// Writes both coordinates with "pt" units, for example (1.5, 2) as "1.5pt,2pt".
		/// </summary>
		public static string WritePoint(Point point)
		{
			return FromPoint(point.X) + "," + FromPoint(point.Y);
		}

		/// <summary>
		/// The comparison is case-sensitive; only "line", "polyline" and "curve" count as open.
		/// </summary>
		public static bool IsShapeClosed(string shapeName)
		{
			return shapeName != "line" && shapeName != "polyline" && shapeName != "curve" ? true : false;
		}

		/// <summary>
		/// The fraction read by ToPercent is doubled, so "0.25" and "16384f" both give 0.5. Missing
		/// text gives 0. The result is rounded to two decimals, away from zero.
		/// </summary>
		public static float ToBrightness(string text)
		{
			return (float)Math.Round(ToPercent(text, 0) * 2, 2, MidpointRounding.AwayFromZero);
		}

		/// <summary>
		/// Halves the value to undo ToBrightness, then writes it with FromPercent.
		/// </summary>
		public static string FromBrightness(float brightness)
		{
			return FromPercent(brightness / 2);
		}

		/// <summary>
		/// One is subtracted from the fraction, so "1.5" gives 0.5. Empty or unparsable text falls
		/// back to 0 and so gives -1.
		/// </summary>
		public static float ToContrast(string text)
		{
			return (float)Math.Round(ToPercent(text, 0) - 1, 2, MidpointRounding.AwayFromZero);
		}

		/// <summary>
		/// Adds back the 1 that ToContrast removes, then writes the sum with FromPercent.
		/// </summary>
		public static string FromContrast(float contrast)
		{
			return FromPercent(contrast + 1);
		}

		/// <summary>
		/// Unknown or missing text gives Medium.
		/// </summary>
		public static LineEndLength ToLineEndLength(string value)
		{
			switch (value)
			{
				case "short": return LineEndLength.Small;
				case "medium": return LineEndLength.Medium;
				case "long": return LineEndLength.Large;
			}

			return LineEndLength.Medium;
		}

		/// <summary>
		/// Unknown or missing text gives Medium.
		/// </summary>
		public static LineEndWidth ToLineEndWidth(string value)
		{
			switch (value)
			{
				case "narrow": return LineEndWidth.Small;
				case "medium": return LineEndWidth.Medium;
				case "wide": return LineEndWidth.Large;
			}

			return LineEndWidth.Medium;
		}

		/// <summary>
		/// VML names map to model names as follows: "open" gives Arrow, "classic" gives Stealth and
		/// "block" gives Triangle. Anything else gives None.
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
			}

			return LineEndType.None;
		}

		#region NotSupported

		/// <summary>
		/// T is inferred from the argument, so for an enum value the type label is the enum's name
		/// and the value is formatted invariantly. The exception is built and returned; the writers
		/// above throw it.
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
		/// The message and exception type are left to WordMLConvert.NotSupported.
		/// </summary>
		private static NotSupportedException NotSupported(string valueType, string value)
		{
			return WordMLConvert.NotSupported(valueType, value);
		}

		#endregion NotSupported
	}
}
