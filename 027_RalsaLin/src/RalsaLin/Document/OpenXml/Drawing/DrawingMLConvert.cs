/*
 * Translates between DrawingML/WordprocessingML markup values and the document model: element
 * types to namespace prefixes, URIs and display names, color names to colors, EMU to points, shape
 * adjust-value lists to name/number dictionaries, and attribute strings to model enums and back.
 * All lookup tables are static and filled once when the class is first used. Each enum has a To
 * method for reading and a From method for writing. Readers often fall back to a default on
 * unknown text, while writers usually throw a NotSupportedException, built by the NotSupported
 * helpers, for values they cannot express. Several pairs do not round-trip exactly, because more
 * than one input maps to the same output.
 */
using RalsaLin.Document.Drawing;
using RalsaLin.OpenXml.Xml;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Document.OpenXml.Drawing
{
	/// <summary>
	/// Contains methods to convert values between DrawingML and the RalsaLin document model.
	/// </summary>
	internal static class DrawingMLConvert
	{
		/// <summary>
		/// A fresh object whose only use is as a unique identity token; it equals nothing but
		/// itself, so a key built from it cannot clash with any other key.
		/// </summary>
		public static readonly object PreservationKey = new object();

		/// <summary>
		/// Maps each drawing element type to the prefix written for its element. Shape and TextBox
		/// share "wps", so prefix membership checks cannot tell those two apart.
		/// </summary>
		private static readonly IDictionary<ElementType, string> supportedNamespacePrefixes = new Dictionary<ElementType, string>()
		{
			{ ElementType.Shape, "wps" },
			{ ElementType.TextBox, "wps" },
			{ ElementType.Picture, "pic" },
			{ ElementType.Group, "wpg" },
			{ ElementType.Chart, "c" },
		};

		/// <summary>
		/// Transitional namespace URIs per element type; ToNamespaceUri writes from this table
		/// only. Shape and TextBox share a URI, as they share a prefix.
		/// </summary>
		private static readonly IDictionary<ElementType, string> supportedTransitionalNamespaceUris = new Dictionary<ElementType, string>()
		{
			{ ElementType.Shape, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" },
			{ ElementType.TextBox, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" },
			{ ElementType.Picture, "http://schemas.openxmlformats.org/drawingml/2006/picture" },
			{ ElementType.Group, "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup" },
			{ ElementType.Chart, "http://schemas.openxmlformats.org/drawingml/2006/chart" },
		};

		/// <summary>
		/// Strict namespace URIs, used only by IsNamespaceUriSupported when reading. They differ
		/// from the transitional table only for Picture and Chart; the Shape, TextBox and Group
		/// URIs are identical in both tables.
		/// </summary>
		private static readonly IDictionary<ElementType, string> supportedStrictNamespaceUris = new Dictionary<ElementType, string>()
		{
			{ ElementType.Shape, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" },
			{ ElementType.TextBox, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" },
			{ ElementType.Group, "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup" },
			{ ElementType.Picture, "http://purl.oclc.org/ooxml/drawingml/picture" },
			{ ElementType.Chart, "http://purl.oclc.org/ooxml/drawingml/chart" },
		};

		/// <summary>
		/// Human-readable names per element type, returned by ToDescriptiveName; an element type
		/// missing here makes that call throw.
		/// </summary>
		private static readonly IDictionary<ElementType, string> descriptiveNames = new Dictionary<ElementType, string>()
		{
			{ ElementType.Shape, "Shape" },
			{ ElementType.TextBox, "Text Box" },
			{ ElementType.Picture, "Picture" },
			{ ElementType.Group, "Group" },
			{ ElementType.Chart, "Chart" },
		};

		/// <summary>
		/// Defines a dictionary providing preset colors.
		/// </summary>
		private static readonly IDictionary<string, Color> presetColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase)
		{
			{ "aliceBlue", new Color(240, 248, 255) },
			{ "antiqueWhite", new Color(250, 235, 215) },
			{ "aqua", new Color(0, 255, 255) },
			{ "aquamarine", new Color(127, 255, 212) },
			{ "azure", new Color(240, 255, 255) },
			{ "beige", new Color(245, 245, 220) },
			{ "bisque", new Color(255, 228, 196) },
			{ "black", new Color(0, 0, 0) },
			{ "blanchedAlmond", new Color(255, 235, 205) },
			{ "blue", new Color(0, 0, 255) },
			{ "blueViolet", new Color(138, 43, 226) },
			{ "brown", new Color(165, 42, 42) },
			{ "burlyWood", new Color(222, 184, 135) },
			{ "cadetBlue", new Color(95, 158, 160) },
			{ "chartreuse", new Color(127, 255, 0) },
			{ "chocolate", new Color(210, 105, 30) },
			{ "coral", new Color(255, 127, 80) },
			{ "cornflowerBlue", new Color(100, 149, 237) },
			{ "cornsilk", new Color(255, 248, 220) },
			{ "crimson", new Color(220, 20, 60) },
			{ "cyan", new Color(0, 255, 255) },
			{ "deepPink", new Color(255, 20, 147) },
			{ "deepSkyBlue", new Color(0, 191, 255) },
			{ "dimGray", new Color(105, 105, 105) },
			{ "dkBlue", new Color(0, 0, 139) },
			{ "dkCyan", new Color(0, 139, 139) },
			{ "dkGoldenrod", new Color(184, 134, 11) },
			{ "dkGray", new Color(169, 169, 169) },
			{ "dkGreen", new Color(0, 100, 0) },
			{ "dkKhaki", new Color(189, 183, 107) },
			{ "dkMagenta", new Color(139, 0, 139) },
			{ "dkOliveGreen", new Color(85, 107, 47) },
			{ "dkOrange", new Color(255, 140, 0) },
			{ "dkOrchid", new Color(153, 50, 204) },
			{ "dkRed", new Color(139, 0, 0) },
			{ "dkSalmon", new Color(233, 150, 122) },
			{ "dkSeaGreen", new Color(143, 188, 139) },
			{ "dkSlateBlue", new Color(72, 61, 139) },
			{ "dkSlateGray", new Color(47, 79, 79) },
			{ "dkTurquoise", new Color(0, 206, 209) },
			{ "dkViolet", new Color(148, 0, 211) },
			{ "dodgerBlue", new Color(30, 144, 255) },
			{ "firebrick", new Color(178, 34, 34) },
			{ "floralWhite", new Color(255, 250, 240) },
			{ "forestGreen", new Color(34, 139, 34) },
			{ "fuchsia", new Color(255, 0, 255) },
			{ "gainsboro", new Color(220, 220, 220) },
			{ "ghostWhite", new Color(248, 248, 255) },
			{ "gold", new Color(255, 215, 0) },
			{ "goldenrod", new Color(218, 165, 32) },
			{ "gray", new Color(128, 128, 128) },
			{ "green", new Color(0, 128, 0) },
			{ "greenYellow", new Color(173, 255, 47) },
			{ "honeydew", new Color(240, 255, 240) },
			{ "hotPink", new Color(255, 105, 180) },
			{ "indianRed", new Color(205, 92, 92) },
			{ "indigo", new Color(75, 0, 130) },
			{ "ivory", new Color(255, 255, 240) },
			{ "khaki", new Color(240, 230, 140) },
			{ "lavender", new Color(230, 230, 250) },
			{ "lavenderBlush", new Color(255, 240, 245) },
			{ "lawnGreen", new Color(124, 252, 0) },
			{ "lemonChiffon", new Color(255, 250, 205) },
			{ "lime", new Color(0, 255, 0) },
			{ "limeGreen", new Color(50, 205, 50) },
			{ "linen", new Color(250, 240, 230) },
			{ "ltBlue", new Color(173, 216, 230) },
			{ "ltCoral", new Color(240, 128, 128) },
			{ "ltCyan", new Color(224, 255, 255) },
			{ "ltGoldenrodYellow", new Color(250, 250, 210) },
			{ "ltGray", new Color(211, 211, 211) },
			{ "ltGreen", new Color(144, 238, 144) },
			{ "ltPink", new Color(255, 182, 193) },
			{ "ltSalmon", new Color(255, 160, 122) },
			{ "ltSeaGreen", new Color(32, 178, 170) },
			{ "ltSkyBlue", new Color(135, 206, 250) },
			{ "ltSlateGray", new Color(119, 136, 153) },
			{ "ltSteelBlue", new Color(176, 196, 222) },
			{ "ltYellow", new Color(255, 255, 224) },
			{ "magenta", new Color(255, 0, 255) },
			{ "maroon", new Color(128, 0, 0) },
			{ "medAquamarine", new Color(102, 205, 170) },
			{ "medBlue", new Color(0, 0, 205) },
			{ "medOrchid", new Color(186, 85, 211) },
			{ "medPurple", new Color(147, 112, 219) },
			{ "medSeaGreen", new Color(60, 179, 113) },
			{ "medSlateBlue", new Color(123, 104, 238) },
			{ "medSpringGreen", new Color(0, 250, 154) },
			{ "medTurquoise", new Color(72, 209, 204) },
			{ "medVioletRed", new Color(199, 21, 133) },
			{ "midnightBlue", new Color(25, 25, 112) },
			{ "mintCream", new Color(245, 255, 250) },
			{ "mistyRose", new Color(255, 228, 225) },
			{ "moccasin", new Color(255, 228, 181) },
			{ "navajoWhite", new Color(255, 222, 173) },
			{ "navy", new Color(0, 0, 128) },
			{ "oldLace", new Color(253, 245, 230) },
			{ "olive", new Color(128, 128, 0) },
			{ "oliveDrab", new Color(107, 142, 35) },
			{ "orange", new Color(255, 165, 0) },
			{ "orangeRed", new Color(255, 69, 0) },
			{ "orchid", new Color(218, 112, 214) },
			{ "paleGoldenrod", new Color(238, 232, 170) },
			{ "paleGreen", new Color(152, 251, 152) },
			{ "paleTurquoise", new Color(175, 238, 238) },
			{ "paleVioletRed", new Color(219, 112, 147) },
			{ "papayaWhip", new Color(255, 239, 213) },
			{ "peachPuff", new Color(255, 218, 185) },
			{ "peru", new Color(205, 133, 63) },
			{ "pink", new Color(255, 192, 203) },
			{ "plum", new Color(221, 160, 221) },
			{ "powderBlue", new Color(176, 224, 230) },
			{ "purple", new Color(128, 0, 128) },
			{ "red", new Color(255, 0, 0) },
			{ "rosyBrown", new Color(188, 143, 143) },
			{ "royalBlue", new Color(65, 105, 225) },
			{ "saddleBrown", new Color(139, 69, 19) },
			{ "salmon", new Color(250, 128, 114) },
			{ "sandyBrown", new Color(244, 164, 96) },
			{ "seaGreen", new Color(46, 139, 87) },
			{ "seaShell", new Color(255, 245, 238) },
			{ "sienna", new Color(160, 82, 45) },
			{ "silver", new Color(192, 192, 192) },
			{ "skyBlue", new Color(135, 206, 235) },
			{ "slateBlue", new Color(106, 90, 205) },
			{ "slateGray", new Color(112, 128, 144) },
			{ "snow", new Color(255, 250, 250) },
			{ "springGreen", new Color(0, 255, 127) },
			{ "steelBlue", new Color(70, 130, 180) },
			{ "tan", new Color(210, 180, 140) },
			{ "teal", new Color(0, 128, 128) },
			{ "thistle", new Color(216, 191, 216) },
			{ "tomato", new Color(255, 99, 71) },
			{ "turquoise", new Color(64, 224, 208) },
			{ "violet", new Color(238, 130, 238) },
			{ "wheat", new Color(245, 222, 179) },
			{ "white", new Color(255, 255, 255) },
			{ "whiteSmoke", new Color(245, 245, 245) },
			{ "yellow", new Color(255, 255, 0) },
			{ "yellowGreen", new Color(154, 205, 50) },
		};

		/// <summary>
		/// Fixed colors for theme color names, matched case-insensitively. They are constants and
		/// are not read from any document theme here. "phClr" maps to Color.Empty rather than to a
		/// concrete color, so a caller must supply the real color from context. The dictionary is
		/// public and writable.
		/// </summary>
		public static readonly IDictionary<string, Color> themeColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase)
		{
			{ "accent1", new Color(0x4472C4) },
			{ "accent2", new Color(0xED7D31) },
			{ "accent3", new Color(0xA5A5A5) },
			{ "accent4", new Color(0xFFC000) },
			{ "accent5", new Color(0x5B9BD5) },
			{ "accent6", new Color(0x70AD47) },
			{ "bg1", new Color(0xFFFFFF) },
			{ "bg2", new Color(0xEEECE1) },
			{ "dk1", new Color(0x000000) },
			{ "dk2", new Color(0x44546A) },
			{ "folHlink", new Color(0x954F72) },
			{ "hlink", new Color(0x0563C1) },
			{ "lt1", new Color(0xFFFFFF) },
			{ "lt2", new Color(0xE7E6E6) },
			{ "phClr", Color.Empty },
			{ "tx1", new Color(0x000000) },
			{ "tx2", new Color(0x1F497D) },
		};

		/// <summary>
		/// Looks up the name in the case-insensitive preset table; an unknown name makes the
		/// dictionary indexer throw KeyNotFoundException, and null throws ArgumentNullException, so
		/// callers needing a soft failure must check first.
		/// </summary>
		public static Color FromPresetColor(string presetColor)
		{
			return presetColors[presetColor];
		}

		/// <summary>
		/// Determines whether the specified WordprocessingML namespace prefix is supported by RalsaLin.
		/// </summary>
		/// <param name="namespacePrefix">The WordprocessingML namespace prefix.</param>
		/// <returns><c>true</c> if the specified WordprocessingML namespace prefix is supported; <c>false</c> otherwise.</returns>
		public static bool IsNamespacePrefixSupported(string namespacePrefix)
		{
			// Linear search over the prefix values; the comparison is ordinal and case-sensitive,
			// so "WPS" is not supported while "wps" is.
			return supportedNamespacePrefixes.Values.Contains(namespacePrefix);
		}

		/// <summary>
		/// Determines whether the specified WordprocessingML namespace URI is supported by RalsaLin.
		/// </summary>
		/// <param name="namespaceUri">The WordprocessingML namespace URI.</param>
		/// <returns><c>true</c> if the specified WordprocessingML namespace URI is supported; <c>false</c> otherwise.</returns>
		public static bool IsNamespaceUriSupported(string namespaceUri)
		{
			// Accepts a URI if either the transitional or the strict table has it. Reading
			// therefore takes both conformance classes, while writing produces only transitional
			// URIs.
			return supportedTransitionalNamespaceUris.Values.Contains(namespaceUri)
				|| supportedStrictNamespaceUris.Values.Contains(namespaceUri);
		}

		/// <summary>
		/// Converts the specified element type to a WordprocessingML namespace prefix.
		/// </summary>
		/// <param name="elementType">The element type.</param>
		/// <returns>The WordprocessingML namespace prefix that matches the specified element type.</returns>
		public static string ToNamespacePrefix(ElementType elementType)
		{
			// Indexer lookup; an element type with no entry, for example one not among the five
			// listed, throws KeyNotFoundException.
			return supportedNamespacePrefixes[elementType];
		}

		/// <summary>
		/// Converts the specified element type to a WordprocessingML namespace URI.
		/// </summary>
		/// <param name="elementType">The element type.</param>
		/// <returns>The WordprocessingML namespace URI that matches the specified element type.</returns>
		public static string ToNamespaceUri(ElementType elementType)
		{
			// Always answers from the transitional table, so a document read with strict Picture
			// or Chart URIs is written back with the transitional ones.
			return supportedTransitionalNamespaceUris[elementType];
		}

		/// <summary>
		/// Returns the fixed display name such as "Text Box" for TextBox; a type without an entry
		/// throws KeyNotFoundException.
		/// </summary>
		public static string ToDescriptiveName(ElementType elementType)
		{
			return descriptiveNames[elementType];
		}

		/// <summary>
		/// Converts from English Metric Unit to point unit.
		/// </summary>
		/// <param name="emu">The value in English Metric Unit.</param>
		/// <returns>The value in point.</returns>
		public static double ToPoint(int emu)
		{
			// By the DrawingML definition of the unit, 12700 EMU make one point, so 12700 gives
			// 1.0 and 6350 gives 0.5.
			return LengthUnitConverter.Convert(emu, LengthUnit.Emu, LengthUnit.Point);
		}

		/// <summary>
		/// Converts from point unit to English Metric Unit.
		/// </summary>
		/// <param name="point">The value in point.</param>
		/// <returns>The value in English Metric Unit.</returns>
		public static int FromPoint(double point)
		{
			// Math.Round defaults to rounding halves to even, so a point value whose EMU result
			// lands exactly on .5 goes to the nearest even integer. The result must fit in an int
			// for the cast to be meaningful.
			return (int)Math.Round(LengthUnitConverter.Convert(point, LengthUnit.Point, LengthUnit.Emu));
		}

		/// <summary>
		/// Reads the adjust values from the adjust value list element of a DrawingML document.
		/// </summary>
		/// <param name="avLst">The adjust value list element.</param>
		/// <returns>The adjust values.</returns>
		public static IDictionary<string, double> ReadShapeAdjustValues(XElement avLst)
		{
			// The result maps guide names to numeric values. Guides whose formula is not a plain
			// "val N" are still added, with NaN as their value.
			var adjustValues = new Dictionary<string, double>();
			foreach (var gd in avLst.Elements)
			{
				// Only children named "gd" are read; any other child of the list is skipped
				// silently.
				if (gd.Name == "gd")
				{
					string name;
					string formula;
					ReadShapeGuide(gd, out name, out formula);

					// Guides without a name are dropped, since a null key cannot go into the
					// dictionary. Two guides with the same name make Add throw ArgumentException.
					if (!String.IsNullOrEmpty(name))
					{
						adjustValues.Add(name, ParseAdjustValueFormula(formula));
					}
				}
			}

			return adjustValues;
		}

		/// <summary>
		/// Writes the adjust values to the adjust value list element of a DrawingML document.
		/// </summary>
		/// <param name="writer">The destination.</param>
		/// <param name="adjustValues">The adjust values.</param>
		public static void WriteShapeAdjustValues(XWriter writer, IDictionary<string, double> adjustValues)
		{
			// Always writes the list element, even when the dictionary is empty or every value is
			// NaN, producing an empty avLst in those cases.
			writer.WriteStartElement("a:avLst");
			foreach (var adjustValue in adjustValues)
			{
				// NaN marks a value that could not be parsed on reading. Skipping it here means
				// such guides are dropped on output rather than written with a nonsense formula.
				if (!Double.IsNaN(adjustValue.Value))
				{
					WriteShapeGuide(writer, adjustValue.Key, FormatAdjustValueFormula(adjustValue.Value));
				}
			}
			writer.WriteEndElement();
		}

		/// <summary>
		/// Reads the name and fmla attributes through the element indexer. Either may come back
		/// missing, which is why both callers check for null or empty values.
		/// </summary>
		private static void ReadShapeGuide(XElement gd, out string name, out string formula)
		{
			name = gd["name"];
			formula = gd["fmla"];
		}

		/// <summary>
		/// Writes one gd element carrying a name attribute and an fmla attribute, in that order,
		/// and closes it before returning.
		/// </summary>
		private static void WriteShapeGuide(XWriter writer, string name, string formula)
		{
			writer.WriteStartElement("a:gd");
			writer.WriteAttribute("name", name);
			writer.WriteAttribute("fmla", formula);
			writer.WriteEndElement();
		}

		private static double ParseAdjustValueFormula(string formula)
		{
			// A missing fmla attribute yields NaN, matching the not-a-value marker the writer
			// skips.
			if (formula == null)
			{
				return Double.NaN;
			}

			// Only literal-value formulas are understood. The check is ordinal and case-sensitive,
			// so "VAL 5" or any other guide operator gives NaN.
			if (!formula.StartsWith("val", StringComparison.Ordinal))
			{
				return Double.NaN;
			}

			double value;
			// Substring(3) keeps the space after "val"; NumberStyles.Float allows leading white
			// space, so "val 50000" parses " 50000" as 50000. "val" alone leaves an empty string,
			// which fails and gives NaN.
			if (!Double.TryParse(formula.Substring(3), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
			{
				return Double.NaN;
			}

			return value;
		}

		private static string FormatAdjustValueFormula(double value)
		{
			// The invariant culture keeps the decimal point as a dot regardless of the machine's
			// locale: 50000 becomes "val 50000" and 0.5 becomes "val 0.5".
			return String.Format(CultureInfo.InvariantCulture, "val {0}", value);
		}

		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
		{
			// Matching is exact and case-sensitive. A null or unrecognised string matches no case
			// and falls through to the throw below.
			switch (value)
			{
				case "margin":
					return HorizontalPositionAnchor.Margin;
				case "page":
					return HorizontalPositionAnchor.Page;
				case "column":
					return HorizontalPositionAnchor.Column;
				case "character":
					return HorizontalPositionAnchor.Character;
				case "leftMargin":
					return HorizontalPositionAnchor.LeftMargin;
				case "rightMargin":
					return HorizontalPositionAnchor.RightMargin;
				case "insideMargin":
					return HorizontalPositionAnchor.InsideMargin;
				case "outsideMargin":
					return HorizontalPositionAnchor.OutsideMargin;
			}

			// The value is a string here, so overload resolution picks NotSupported<T>(string),
			// with T supplying only the type name for the message.
			throw NotSupported<HorizontalPositionAnchor>(value);
		}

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
					return "character";
				case HorizontalPositionAnchor.LeftMargin:
				// TopLeftCorner has no markup name of its own and is written as "leftMargin", so
				// reading it back yields LeftMargin and the two model values are not distinguished
				// in the file.
				case HorizontalPositionAnchor.TopLeftCorner:
					return "leftMargin";
				case HorizontalPositionAnchor.RightMargin:
					return "rightMargin";
				case HorizontalPositionAnchor.InsideMargin:
					return "insideMargin";
				case HorizontalPositionAnchor.OutsideMargin:
					return "outsideMargin";
			}

			// Any anchor value without a case above, including an undefined numeric value, throws.
			throw NotSupported<HorizontalPositionAnchor>(value);
		}

		public static HorizontalPositionType ToHorizontalPositionType(string value)
		{
			switch (value)
			{
				case "center":
					return HorizontalPositionType.Center;
				case "inside":
					return HorizontalPositionType.Inside;
				case "left":
					return HorizontalPositionType.Left;
				case "outside":
					return HorizontalPositionType.Outside;
				case "right":
					return HorizontalPositionType.Right;
			}

			// Unknown or null text becomes Absolute instead of an error, so any alignment keyword
			// not listed above reads as an absolute position.
			return HorizontalPositionType.Absolute;
		}

		public static string FromHorizontalPositionType(HorizontalPositionType positionType)
		{
			switch (positionType)
			{
				case HorizontalPositionType.Center:
					return "center";
				case HorizontalPositionType.Inside:
					return "inside";
				case HorizontalPositionType.Left:
					return "left";
				case HorizontalPositionType.Outside:
					return "outside";
				case HorizontalPositionType.Right:
					return "right";
			}

			// Absolute, the reader's fallback, has no case here and throws. Only the five keyword
			// alignments can be written by this method.
			throw NotSupported<HorizontalPositionType>(positionType);
		}

		public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
		{
			// Same strict matching as the horizontal anchor: unknown or null text throws rather
			// than picking a default.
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
				case "topMargin":
					return VerticalPositionAnchor.TopMargin;
				case "bottomMargin":
					return VerticalPositionAnchor.BottomMargin;
				case "insideMargin":
					return VerticalPositionAnchor.InsideMargin;
				case "outsideMargin":
					return VerticalPositionAnchor.OutsideMargin;
			}

			throw NotSupported<VerticalPositionAnchor>(value);
		}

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
				case VerticalPositionAnchor.TopMargin:
				// TopLeftCorner is written as "topMargin", mirroring the horizontal case, so it
				// reads back as TopMargin.
				case VerticalPositionAnchor.TopLeftCorner:
					return "topMargin";
				case VerticalPositionAnchor.BottomMargin:
					return "bottomMargin";
				case VerticalPositionAnchor.InsideMargin:
					return "insideMargin";
				case VerticalPositionAnchor.OutsideMargin:
					return "outsideMargin";
			}

			// The enum value itself is passed, so the generic NotSupported<T>(T) overload formats
			// it with Convert.ToString before building the message.
			throw NotSupported<VerticalPositionAnchor>(value);
		}

		public static VerticalPositionType ToVerticalPositionType(string value)
		{
			switch (value)
			{
				case "bottom":
					return VerticalPositionType.Bottom;
				case "center":
					return VerticalPositionType.Center;
				case "inside":
					return VerticalPositionType.Inside;
				case "outside":
					return VerticalPositionType.Outside;
				case "top":
					return VerticalPositionType.Top;
			}

			// Unknown or null text becomes Absolute, as in the horizontal reader.
			return VerticalPositionType.Absolute;
		}

		public static string FromVerticalPositionType(VerticalPositionType positionType)
		{
			switch (positionType)
			{
				case VerticalPositionType.Bottom:
					return "bottom";
				case VerticalPositionType.Center:
					return "center";
				case VerticalPositionType.Inside:
					return "inside";
				case VerticalPositionType.Outside:
					return "outside";
				case VerticalPositionType.Top:
					return "top";
			}

			// Absolute has no case and throws, so only the keyword alignments round-trip through
			// this pair.
			throw NotSupported<VerticalPositionType>(positionType);
		}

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
			}

			// Everything not listed, including the markup keyword "bothSides" and null, reads as
			// Both.
			return WrapTextType.Both;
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
				default:
					// The default branch covers Both and any other value, so this writer never
					// throws; Both is written as "bothSides", which the reader maps back to Both.
					return "bothSides";
			}
		}

		public static RalsaLin.Document.Drawing.ShapeType ToShapeType(string value)
		{
			switch (value)
			{
				// Both "line" and "straightConnector1" read as Line, but FromShapeType writes Line
				// as "line", so a straight connector is rewritten as a plain line.
				case "rect":
					return RalsaLin.Document.Drawing.ShapeType.Rectangle;
				case "line":
				case "straightConnector1":
					return RalsaLin.Document.Drawing.ShapeType.Line;
				case "ellipse":
					return RalsaLin.Document.Drawing.ShapeType.Oval;
				case "roundRect":
					return RalsaLin.Document.Drawing.ShapeType.RoundedRectangle;
				case "round1Rect":
					return RalsaLin.Document.Drawing.ShapeType.RoundSingleCornerRectangle;
				case "round2DiagRect":
					return RalsaLin.Document.Drawing.ShapeType.RoundDiagonalCornerRectangle;
				case "round2SameRect":
					return RalsaLin.Document.Drawing.ShapeType.RoundSameSideCornerRectangle;
				case "rightArrow":
					return RalsaLin.Document.Drawing.ShapeType.RightArrow;
				case "downArrow":
					return RalsaLin.Document.Drawing.ShapeType.DownArrow;
				case "leftArrow":
					return RalsaLin.Document.Drawing.ShapeType.LeftArrow;
				case "upArrow":
					return RalsaLin.Document.Drawing.ShapeType.UpArrow;
				case "leftRightArrow":
					return RalsaLin.Document.Drawing.ShapeType.LeftRightArrow;
				case "upDownArrow":
					return RalsaLin.Document.Drawing.ShapeType.UpDownArrow;
				case "wedgeRectCallout":
					return RalsaLin.Document.Drawing.ShapeType.RectangularCallout;
				case "wedgeRoundRectCallout":
					return RalsaLin.Document.Drawing.ShapeType.RoundedRectangularCallout;
				case "wedgeEllipseCallout":
					return RalsaLin.Document.Drawing.ShapeType.OvalCallout;
				case "homePlate":
					return RalsaLin.Document.Drawing.ShapeType.PentagonArrow;
				case "trapezoid":
					return RalsaLin.Document.Drawing.ShapeType.Trapezoid;
				case "parallelogram":
					return RalsaLin.Document.Drawing.ShapeType.Parallelogram;
				case "diamond":
					return RalsaLin.Document.Drawing.ShapeType.Diamond;
				case "rtTriangle":
					return RalsaLin.Document.Drawing.ShapeType.RightTriangle;
				case "triangle":
					return RalsaLin.Document.Drawing.ShapeType.IsoscelesTriangle;
				case "snip1Rect":
					return RalsaLin.Document.Drawing.ShapeType.SnipSingleCornerRectangle;
				case "snip2SameRect":
					return RalsaLin.Document.Drawing.ShapeType.SnipSameSideCornerRectangle;
				case "snip2DiagRect":
					return RalsaLin.Document.Drawing.ShapeType.SnipDiagonalCornerRectangle;
				case "pentagon":
					return RalsaLin.Document.Drawing.ShapeType.Pentagon;
				case "hexagon":
					return RalsaLin.Document.Drawing.ShapeType.Hexagon;
				case "octagon":
					return RalsaLin.Document.Drawing.ShapeType.Octagon;
				case "flowChartManualInput":
					return RalsaLin.Document.Drawing.ShapeType.FlowchartManualInput;
				case "flowChartProcess":
					return RalsaLin.Document.Drawing.ShapeType.FlowchartProcess;
				case "flowChartDecision":
					return RalsaLin.Document.Drawing.ShapeType.FlowchartDecision;
				// Any preset name not listed, and null, becomes Custom, which hides the original
				// preset name from the model.
				default:
					return RalsaLin.Document.Drawing.ShapeType.Custom;
			}
		}

		public static string FromShapeType(RalsaLin.Document.Drawing.ShapeType value)
		{
			// Each case mirrors one reader case. Custom and any other value without a case fall
			// through to the NotSupportedException below.
			switch (value)
			{
				case RalsaLin.Document.Drawing.ShapeType.Rectangle:
					return "rect";
				case RalsaLin.Document.Drawing.ShapeType.Line:
					return "line";
				case RalsaLin.Document.Drawing.ShapeType.Oval:
					return "ellipse";
				case RalsaLin.Document.Drawing.ShapeType.RoundedRectangle:
					return "roundRect";
				case RalsaLin.Document.Drawing.ShapeType.RoundSingleCornerRectangle:
					return "round1Rect";
				case RalsaLin.Document.Drawing.ShapeType.RoundDiagonalCornerRectangle:
					return "round2DiagRect";
				case RalsaLin.Document.Drawing.ShapeType.RoundSameSideCornerRectangle:
					return "round2SameRect";
				case RalsaLin.Document.Drawing.ShapeType.RightArrow:
					return "rightArrow";
				case RalsaLin.Document.Drawing.ShapeType.DownArrow:
					return "downArrow";
				case RalsaLin.Document.Drawing.ShapeType.LeftArrow:
					return "leftArrow";
				case RalsaLin.Document.Drawing.ShapeType.UpArrow:
					return "upArrow";
				case RalsaLin.Document.Drawing.ShapeType.LeftRightArrow:
					return "leftRightArrow";
				case RalsaLin.Document.Drawing.ShapeType.UpDownArrow:
					return "upDownArrow";
				case RalsaLin.Document.Drawing.ShapeType.RectangularCallout:
					return "wedgeRectCallout";
				case RalsaLin.Document.Drawing.ShapeType.RoundedRectangularCallout:
					return "wedgeRoundRectCallout";
				case RalsaLin.Document.Drawing.ShapeType.OvalCallout:
					return "wedgeEllipseCallout";
				case RalsaLin.Document.Drawing.ShapeType.PentagonArrow:
					return "homePlate";
				case RalsaLin.Document.Drawing.ShapeType.Trapezoid:
					return "trapezoid";
				case RalsaLin.Document.Drawing.ShapeType.Parallelogram:
					return "parallelogram";
				case RalsaLin.Document.Drawing.ShapeType.Diamond:
					return "diamond";
				case RalsaLin.Document.Drawing.ShapeType.RightTriangle:
					return "rtTriangle";
				case RalsaLin.Document.Drawing.ShapeType.IsoscelesTriangle:
					return "triangle";
				case RalsaLin.Document.Drawing.ShapeType.SnipSingleCornerRectangle:
					return "snip1Rect";
				case RalsaLin.Document.Drawing.ShapeType.SnipSameSideCornerRectangle:
					return "snip2SameRect";
				case RalsaLin.Document.Drawing.ShapeType.SnipDiagonalCornerRectangle:
					return "snip2DiagRect";
				case RalsaLin.Document.Drawing.ShapeType.Pentagon:
					return "pentagon";
				case RalsaLin.Document.Drawing.ShapeType.Hexagon:
					return "hexagon";
				case RalsaLin.Document.Drawing.ShapeType.Octagon:
					return "octagon";
				case RalsaLin.Document.Drawing.ShapeType.FlowchartManualInput:
					return "flowChartManualInput";
				case RalsaLin.Document.Drawing.ShapeType.FlowchartProcess:
					return "flowChartProcess";
				case RalsaLin.Document.Drawing.ShapeType.FlowchartDecision:
					return "flowChartDecision";
			}

			throw NotSupported<RalsaLin.Document.Drawing.ShapeType>(value);
		}

		public static TextDirection ToTextDirection(string value)
		{
			// "vert" reads as Rotate90 and "vert270" as Rotate270. Every other value, including
			// "horz" and null, reads as Horizontal.
			switch (value)
			{
				case "vert":
					return TextDirection.Rotate90;
				case "vert270":
					return TextDirection.Rotate270;
				default:
					return TextDirection.Horizontal;
			}
		}

		public static string FromTextDirection(TextDirection value)
		{
			// Horizontal and any unlisted direction are written as "horz", which the reader maps
			// back to Horizontal.
			switch (value)
			{
				case TextDirection.Rotate90:
					return "vert";
				case TextDirection.Rotate270:
					return "vert270";
				default:
					return "horz";
			}
		}

		public static VerticalAlignment ToVerticalAlignment(string value)
		{
			// "t", null and any unrecognised anchor code read as Top; only "b" and "ctr" select
			// another alignment.
			switch (value)
			{
				case "b":
					return VerticalAlignment.Bottom;
				case "ctr":
					return VerticalAlignment.Center;
				default:
					return VerticalAlignment.Top;
			}
		}

		public static string FromVerticalAlignment(VerticalAlignment value)
		{
			// Top and any other value are written as "t", so this writer never throws.
			switch (value)
			{
				case VerticalAlignment.Bottom:
					return "b";
				case VerticalAlignment.Center:
					return "ctr";
				default:
					return "t";
			}
		}

		public static RalsaLin.Document.Drawing.PenCompoundType ToPenCompoundType(string value)
		{
			// "sng", null and any unknown compound code read as Simple.
			switch (value)
			{
				case "dbl":
					return RalsaLin.Document.Drawing.PenCompoundType.Double;
				case "thickThin":
					return RalsaLin.Document.Drawing.PenCompoundType.ThickThin;
				case "thinThick":
					return RalsaLin.Document.Drawing.PenCompoundType.ThinThick;
				case "tri":
					return RalsaLin.Document.Drawing.PenCompoundType.Triple;
				default:
					return RalsaLin.Document.Drawing.PenCompoundType.Simple;
			}
		}

		public static string FromPenCompoundType(RalsaLin.Document.Drawing.PenCompoundType value)
		{
			// Simple and any unlisted value are written as "sng", keeping the pair symmetric with
			// the reader's fallback.
			switch (value)
			{
				case RalsaLin.Document.Drawing.PenCompoundType.Double:
					return "dbl";
				case RalsaLin.Document.Drawing.PenCompoundType.ThickThin:
					return "thickThin";
				case RalsaLin.Document.Drawing.PenCompoundType.ThinThick:
					return "thinThick";
				case RalsaLin.Document.Drawing.PenCompoundType.Triple:
					return "tri";
				default:
					return "sng";
			}
		}

		public static LineEndLength ToLineEndLength(string value)
		{
			// Absent or unknown sizes default to Medium, the same result as an explicit "med".
			switch (value)
			{
				case "sm":
					return LineEndLength.Small;
				case "med":
					return LineEndLength.Medium;
				case "lg":
					return LineEndLength.Large;
				default:
					return LineEndLength.Medium;
			}
		}

		public static string FromLineEndLength(LineEndLength value)
		{
			// Unlike its reader, the writer has no default: a value outside Small, Medium and
			// Large throws.
			switch (value)
			{
				case LineEndLength.Small:
					return "sm";
				case LineEndLength.Medium:
					return "med";
				case LineEndLength.Large:
					return "lg";
			}

			throw NotSupported<LineEndLength>(value);
		}

		public static LineEndWidth ToLineEndWidth(string value)
		{
			// Same mapping and Medium fallback as ToLineEndLength, for the width attribute.
			switch (value)
			{
				case "sm":
					return LineEndWidth.Small;
				case "med":
					return LineEndWidth.Medium;
				case "lg":
					return LineEndWidth.Large;
				default:
					return LineEndWidth.Medium;
			}
		}

		public static string FromLineEndWidth(LineEndWidth value)
		{
			// Mirrors FromLineEndLength; a value outside the three sizes throws.
			switch (value)
			{
				case LineEndWidth.Small:
					return "sm";
				case LineEndWidth.Medium:
					return "med";
				case LineEndWidth.Large:
					return "lg";
			}

			throw NotSupported<LineEndWidth>(value);
		}

		public static LineEndType ToLineEndType(string value)
		{
			// "none", null and any unknown end type all read as None, so an unsupported end
			// decoration is lost on reading.
			switch (value)
			{
				case "arrow":
					return LineEndType.Arrow;
				case "diamond":
					return LineEndType.Diamond;
				case "oval":
					return LineEndType.Oval;
				case "stealth":
					return LineEndType.Stealth;
				case "triangle":
					return LineEndType.Triangle;
				case "none":
				default:
					return LineEndType.None;
			}
		}

		public static string FromLineEndType(LineEndType value)
		{
			// None is written explicitly as "none" instead of being omitted; only values outside
			// the six listed throw.
			switch (value)
			{
				case LineEndType.Arrow:
					return "arrow";
				case LineEndType.Diamond:
					return "diamond";
				case LineEndType.Oval:
					return "oval";
				case LineEndType.Stealth:
					return "stealth";
				case LineEndType.Triangle:
					return "triangle";
				case LineEndType.None:
					return "none";
				default:
					throw NotSupported<LineEndType>(value);
			}
		}

		/// <summary>
		/// The helpers return the exception instead of throwing it, so call sites can write "throw
		/// NotSupported...". The throw keyword tells the compiler that control does not continue
		/// past the call, so the methods need no return after it.
		/// </summary>
		private static NotSupportedException NotSupported<T>(T value)
		{
			// Convert.ToString on an enum gives its member name, or its number when the value is
			// not a defined member, so the message shows which value failed.
			return NotSupported<T>(Convert.ToString(value, CultureInfo.InvariantCulture));
		}

		private static NotSupportedException NotSupported<T>(string value)
		{
			// Uses the simple type name, for example "LineEndType", as the value-type label in the
			// message.
			return NotSupported(typeof(T).Name, value);
		}

		private static NotSupportedException NotSupported(string valueType, string value)
		{
			// The final step hands both strings to OpenXmlConvert.NotSupported, which builds the
			// exception that every converter in this class throws.
			return OpenXmlConvert.NotSupported(valueType, value);
		}
	}
}
