/*
 * Converts between the string values found in DrawingML and WordprocessingML drawing markup and
 * the library's own drawing types: preset color names, namespace prefixes and URIs, EMU lengths,
 * shape adjust values, and the enums for position, wrap, shape, text direction, alignment and line
 * style. Reading goes through the To* methods, which turn an attribute string into an enum.
 * Writing goes through the From* methods, which turn an enum back into a string. Most readers fall
 * back to a default for unknown input, while most writers throw. All state is a set of static
 * lookup tables built once at type initialization and never modified here, so the methods need no
 * call order. Every error is built by the NotSupported helpers, which pass it on to
 * OpenXmlConvert.NotSupported.
 */
namespace RalsaLin.Office.Document.OpenXml.Drawing {

	using System.Collections.Generic;

	using RalsaLin.Office.Document.Drawing;
	using RalsaLin.Office.OpenXml.Xml;
	using SR = System.StringComparer;

	/// <summary>
	/// Stateless helper with no instance members; every member is static and only reads the tables
	/// declared below.
	/// </summary>
	internal static class DrawingMLConvert {

		#region Fields

		/// <summary>
		/// A bare object with no state, so only its reference identity can tell it apart from other
		/// keys.
		/// </summary>
		public static readonly object PreservationKey = new object();

		/// <summary>
		/// Maps preset color names to RGB colors. Lookups ignore case, so "AliceBlue" and
		/// "aliceblue" both find the first entry. A few names map to equal colors (aqua and cyan,
		/// fuchsia and magenta), so converting a Color back to a name could not be done uniquely
		/// from this table.
		/// </summary>
		private static readonly IDictionary<string, Color> presetColors =
			new Dictionary<string, Color>(SR.OrdinalIgnoreCase) { {
					  "aliceBlue"
					, new Color(240, 248, 255)
				}, {
					  "antiqueWhite"
					, new Color(250, 235, 215)
				}, {
					  "aqua"
					, new Color(  0, 255, 255)
				}, {
					  "aquamarine"
					, new Color(127, 255, 212)
				}, {
					  "azure"
					, new Color(240, 255, 255)
				}, {
					  "beige"
					, new Color(245, 245, 220)
				}, {
					  "bisque"
					, new Color(255, 228, 196)
				}, {
					  "black"
					, new Color(  0,   0,   0)
				}, {
					  "blanchedAlmond"
					, new Color(255, 235, 205)
				}, {
					  "blue"
					, new Color(  0,   0, 255)
				}, {
					  "blueViolet"
					, new Color(138,  43, 226)
				}, {
					  "brown"
					, new Color(165,  42,  42)
				}, {
					  "burlyWood"
					, new Color(222, 184, 135)
				}, {
					  "cadetBlue"
					, new Color( 95, 158, 160)
				}, {
					  "chartreuse"
					, new Color(127, 255,   0)
				}, {
					  "chocolate"
					, new Color(210, 105,  30)
				}, {
					  "coral"
					, new Color(255, 127,  80)
				}, {
					  "cornflowerBlue"
					, new Color(100, 149, 237)
				}, {
					  "cornsilk"
					, new Color(255, 248, 220)
				}, {
					  "crimson"
					, new Color(220,  20,  60)
				}, {
					  "cyan"
					, new Color(  0, 255, 255)
				}, {
					  "deepPink"
					, new Color(255,  20, 147)
				}, {
					  "deepSkyBlue"
					, new Color(  0, 191, 255)
				}, {
					  "dimGray"
					, new Color(105, 105, 105)
				}, {
					  "dkBlue"
					, new Color(  0,   0, 139)
				}, {
					  "dkCyan"
					, new Color(  0, 139, 139)
				}, {
					  "dkGoldenrod"
					, new Color(184, 134,  11)
				}, {
					  "dkGray"
					, new Color(169, 169, 169)
				}, {
					  "dkGreen"
					, new Color(  0, 100,   0)
				}, {
					  "dkKhaki"
					, new Color(189, 183, 107)
				}, {
					  "dkMagenta"
					, new Color(139,   0, 139)
				}, {
					  "dkOliveGreen"
					, new Color( 85, 107,  47)
				}, {
					  "dkOrange"
					, new Color(255, 140,   0)
				}, {
					  "dkOrchid"
					, new Color(153,  50, 204)
				}, {
					  "dkRed"
					, new Color(139,   0,   0)
				}, {
					  "dkSalmon"
					, new Color(233, 150, 122)
				}, {
					  "dkSeaGreen"
					, new Color(143, 188, 139)
				}, {
					  "dkSlateBlue"
					, new Color( 72,  61, 139)
				}, {
					  "dkSlateGray"
					, new Color( 47,  79,  79)
				}, {
					  "dkTurquoise"
					, new Color(  0, 206, 209)
				}, {
					  "dkViolet"
					, new Color(148,   0, 211)
				}, {
					  "dodgerBlue"
					, new Color( 30, 144, 255)
				}, {
					  "firebrick"
					, new Color(178,  34,  34)
				}, {
					  "floralWhite"
					, new Color(255, 250, 240)
				}, {
					  "forestGreen"
					, new Color( 34, 139,  34)
				}, {
					  "fuchsia"
					, new Color(255,   0, 255)
				}, {
					  "gainsboro"
					, new Color(220, 220, 220)
				}, {
					  "ghostWhite"
					, new Color(248, 248, 255)
				}, {
					  "gold"
					, new Color(255, 215,   0)
				}, {
					  "goldenrod"
					, new Color(218, 165,  32)
				}, {
					  "gray"
					, new Color(128, 128, 128)
				}, {
					  "green"
					, new Color(  0, 128,   0)
				}, {
					  "greenYellow"
					, new Color(173, 255,  47)
				}, {
					  "honeydew"
					, new Color(240, 255, 240)
				}, {
					  "hotPink"
					, new Color(255, 105, 180)
				}, {
					  "indianRed"
					, new Color(205,  92,  92)
				}, {
					  "indigo"
					, new Color( 75,   0, 130)
				}, {
					  "ivory"
					, new Color(255, 255, 240)
				}, {
					  "khaki"
					, new Color(240, 230, 140)
				}, {
					  "lavender"
					, new Color(230, 230, 250)
				}, {
					  "lavenderBlush"
					, new Color(255, 240, 245)
				}, {
					  "lawnGreen"
					, new Color(124, 252,   0)
				}, {
					  "lemonChiffon"
					, new Color(255, 250, 205)
				}, {
					  "lime"
					, new Color(  0, 255,   0)
				}, {
					  "limeGreen"
					, new Color( 50, 205,  50)
				}, {
					  "linen"
					, new Color(250, 240, 230)
				}, {
					  "ltBlue"
					, new Color(173, 216, 230)
				}, {
					  "ltCoral"
					, new Color(240, 128, 128)
				}, {
					  "ltCyan"
					, new Color(224, 255, 255)
				}, {
					  "ltGoldenrodYellow"
					, new Color(250, 250, 210)
				}, {
					  "ltGray"
					, new Color(211, 211, 211)
				}, {
					  "ltGreen"
					, new Color(144, 238, 144)
				}, {
					  "ltPink"
					, new Color(255, 182, 193)
				}, {
					  "ltSalmon"
					, new Color(255, 160, 122)
				}, {
					  "ltSeaGreen"
					, new Color( 32, 178, 170)
				}, {
					  "ltSkyBlue"
					, new Color(135, 206, 250)
				}, {
					  "ltSlateGray"
					, new Color(119, 136, 153)
				}, {
					  "ltSteelBlue"
					, new Color(176, 196, 222)
				}, {
					  "ltYellow"
					, new Color(255, 255, 224)
				}, {
					  "magenta"
					, new Color(255,   0, 255)
				}, {
					  "maroon"
					, new Color(128,   0,   0)
				}, {
					  "medAquamarine"
					, new Color(102, 205, 170)
				}, {
					  "medBlue"
					, new Color(  0,   0, 205)
				}, {
					  "medOrchid"
					, new Color(186,  85, 211)
				}, {
					  "medPurple"
					, new Color(147, 112, 219)
				}, {
					  "medSeaGreen"
					, new Color( 60, 179, 113)
				}, {
					  "medSlateBlue"
					, new Color(123, 104, 238)
				}, {
					  "medSpringGreen"
					, new Color(  0, 250, 154)
				}, {
					  "medTurquoise"
					, new Color( 72, 209, 204)
				}, {
					  "medVioletRed"
					, new Color(199,  21, 133)
				}, {
					  "midnightBlue"
					, new Color( 25,  25, 112)
				}, {
					  "mintCream"
					, new Color(245, 255, 250)
				}, {
					  "mistyRose"
					, new Color(255, 228, 225)
				}, {
					  "moccasin"
					, new Color(255, 228, 181)
				}, {
					  "navajoWhite"
					, new Color(255, 222, 173)
				}, {
					  "navy"
					, new Color(  0,   0, 128)
				}, {
					  "oldLace"
					, new Color(253, 245, 230)
				}, {
					  "olive"
					, new Color(128, 128,   0)
				}, {
					  "oliveDrab"
					, new Color(107, 142,  35)
				}, {
					  "orange"
					, new Color(255, 165,   0)
				}, {
					  "orangeRed"
					, new Color(255,  69,   0)
				}, {
					  "orchid"
					, new Color(218, 112, 214)
				}, {
					  "paleGoldenrod"
					, new Color(238, 232, 170)
				}, {
					  "paleGreen"
					, new Color(152, 251, 152)
				}, {
					  "paleTurquoise"
					, new Color(175, 238, 238)
				}, {
					  "paleVioletRed"
					, new Color(219, 112, 147)
				}, {
					  "papayaWhip"
					, new Color(255, 239, 213)
				}, {
					  "peachPuff"
					, new Color(255, 218, 185)
				}, {
					  "peru"
					, new Color(205, 133,  63)
				}, {
					  "pink"
					, new Color(255, 192, 203)
				}, {
					  "plum"
					, new Color(221, 160, 221)
				}, {
					  "powderBlue"
					, new Color(176, 224, 230)
				}, {
					  "purple"
					, new Color(128,   0, 128)
				}, {
					  "red"
					, new Color(255,   0,   0)
				}, {
					  "rosyBrown"
					, new Color(188, 143, 143)
				}, {
					  "royalBlue"
					, new Color( 65, 105, 225)
				}, {
					  "saddleBrown"
					, new Color(139,  69,  19)
				}, {
					  "salmon"
					, new Color(250, 128, 114)
				}, {
					  "sandyBrown"
					, new Color(244, 164,  96)
				}, {
					  "seaGreen"
					, new Color( 46, 139,  87)
				}, {
					  "seaShell"
					, new Color(255, 245, 238)
				}, {
					  "sienna"
					, new Color(160,  82,  45)
				}, {
					  "silver"
					, new Color(192, 192, 192)
				}, {
					  "skyBlue"
					, new Color(135, 206, 235)
				}, {
					  "slateBlue"
					, new Color(106,  90, 205)
				}, {
					  "slateGray"
					, new Color(112, 128, 144)
				}, {
					  "snow"
					, new Color(255, 250, 250)
				}, {
					  "springGreen"
					, new Color(  0, 255, 127)
				}, {
					  "steelBlue"
					, new Color( 70, 130, 180)
				}, {
					  "tan"
					, new Color(210, 180, 140)
				}, {
					  "teal"
					, new Color(  0, 128, 128)
				}, {
					  "thistle"
					, new Color(216, 191, 216)
				}, {
					  "tomato"
					, new Color(255,  99,  71)
				}, {
					  "turquoise"
					, new Color( 64, 224, 208)
				}, {
					  "violet"
					, new Color(238, 130, 238)
				}, {
					  "wheat"
					, new Color(245, 222, 179)
				}, {
					  "white"
					, new Color(255, 255, 255)
				}, {
					  "whiteSmoke"
					, new Color(245, 245, 245)
				}, {
					  "yellow"
					, new Color(255, 255,   0)
				}, {
					  "yellowGreen"
					, new Color(154, 205,  50)
				}
			};

		/// <summary>
		/// Theme color slots mapped to fixed colors, each built from a single integer literal
		/// rather than three components. "phClr" maps to Color.Empty instead of a real color.
		/// Lookups ignore case. The field is public and its dictionary can be changed, so any code
		/// holding it can alter the entries.
		/// </summary>
		public static readonly IDictionary<string, Color> themeColors =
			new Dictionary<string, Color>(SR.OrdinalIgnoreCase) { {
					  "accent1"
					, new Color(0x4472C4)
				}, {
					  "accent2"
					, new Color(0xED7D31)
				}, {
					  "accent3"
					, new Color(0xA5A5A5)
				}, {
					  "accent4"
					, new Color(0xFFC000)
				}, {
					  "accent5"
					, new Color(0x5B9BD5)
				}, {
					  "accent6"
					, new Color(0x70AD47)
				}, {
					  "bg1"
					, new Color(0xFFFFFF)
				}, {
					  "bg2"
					, new Color(0xEEECE1)
				}, {
					  "dk1"
					, new Color(0x000000)
				}, {
					  "dk2"
					, new Color(0x44546A)
				}, {
					  "folHlink"
					, new Color(0x954F72)
				}, {
					  "hlink"
					, new Color(0x0563C1)
				}, {
					  "lt1"
					, new Color(0xFFFFFF)
				}, {
					  "lt2"
					, new Color(0xE7E6E6)
				}, {
					  "phClr"
					, Color.Empty
				}, {
					  "tx1"
					, new Color(0x000000)
				}, {
					  "tx2"
					, new Color(0x1F497D)
				}
			};

		/// <summary>
		/// Prefixes used when writing each supported element kind. Shape and TextBox share "wps",
		/// so the values contain a duplicate and the table cannot be inverted into a prefix-to-kind
		/// map.
		/// </summary>
		private static readonly IDictionary<ElementType, string> supportedNamespacePrefixes =
			new Dictionary<ElementType, string> {
				{ ElementType.Shape, "wps" }
				, { ElementType.TextBox, "wps" }
				, { ElementType.Picture, "pic" }
				, { ElementType.Group, "wpg" }
				, { ElementType.Chart, "c" }
			};

		/// <summary>
		/// Transitional namespace URI for each element kind; ToNamespaceUri only reads this table.
		/// </summary>
		private static readonly IDictionary<ElementType, string> supportedTransitionalNamespaceUris =
			new Dictionary<ElementType, string> {
				{ ElementType.Shape, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" }
				, { ElementType.TextBox, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" }
				, { ElementType.Picture, "http://schemas.openxmlformats.org/drawingml/2006/picture" }
				, { ElementType.Group, "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup" }
				, { ElementType.Chart, "http://schemas.openxmlformats.org/drawingml/2006/chart" }
			};

		/// <summary>
		/// Strict namespace URIs. Shape, TextBox and Group use the same URIs as the transitional
		/// table; only Picture and Chart differ, so only those two add URIs that
		/// IsNamespaceUriSupported would otherwise reject.
		/// </summary>
		private static readonly IDictionary<ElementType, string> supportedStrictNamespaceUris =
			new Dictionary<ElementType, string> {
				{ ElementType.Shape, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" }
				, { ElementType.TextBox, "http://schemas.microsoft.com/office/word/2010/wordprocessingShape" }
				, { ElementType.Group, "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup" }
				, { ElementType.Picture, "http://purl.oclc.org/ooxml/drawingml/picture" }
				, { ElementType.Chart, "http://purl.oclc.org/ooxml/drawingml/chart" }
			};

		/// <summary>
		/// Human-readable label for each element kind, which is what ToDescriptiveName returns.
		/// </summary>
		private static readonly IDictionary<ElementType, string> descriptiveNames =
			new Dictionary<ElementType, string> {
				{ ElementType.Shape, "Shape" }
				, { ElementType.TextBox, "Text Box" }
				, { ElementType.Picture, "Picture" }
				, { ElementType.Group, "Group" }
				, { ElementType.Chart, "Chart" }
			};

		#endregion

		#region Methods

		/// <summary>
		/// Looks the name up ignoring case. A name not in the table makes the dictionary indexer
		/// throw KeyNotFoundException, and null throws ArgumentNullException, so callers that
		/// accept arbitrary input should check the name first.
		/// </summary>
		public static Color FromPresetColor(string presetColor)
		{
			return presetColors[presetColor];
		}

		/// <summary>
		/// Scans the prefix values linearly with default string equality, so the match is
		/// case-sensitive, unlike the color lookups. Null or an unknown prefix returns false.
		/// </summary>
		public static bool IsNamespacePrefixSupported(string namespacePrefix)
		{
			return supportedNamespacePrefixes.Values.Contains(namespacePrefix);
		}

		/// <summary>
		/// Accepts a URI listed in either the transitional or the strict table. The check is
		/// case-sensitive and returns false for null.
		/// </summary>
		public static bool IsNamespaceUriSupported(string namespaceUri)
		{
			bool supported = supportedTransitionalNamespaceUris.Values.Contains(namespaceUri);
			// The strict table is searched only when the transitional one had no match.
			supported = supported || supportedStrictNamespaceUris.Values.Contains(namespaceUri);
			return supported;
		}

		/// <summary>
		/// Element kinds missing from the table throw KeyNotFoundException instead of returning
		/// null.
		/// </summary>
		public static string ToNamespacePrefix(ElementType elementType)
		{
			return supportedNamespacePrefixes[elementType];
		}

		/// <summary>
		/// Always gives the transitional URI, even for Picture and Chart, which have strict forms
		/// that IsNamespaceUriSupported also accepts. A document read with strict URIs is therefore
		/// written back with transitional ones.
		/// </summary>
		public static string ToNamespaceUri(ElementType elementType)
		{
			return supportedTransitionalNamespaceUris[elementType];
		}

		/// <summary>
		/// Throws KeyNotFoundException for any element kind that has no label in descriptiveNames.
		/// </summary>
		public static string ToDescriptiveName(ElementType elementType)
		{
			return descriptiveNames[elementType];
		}

		#endregion

		#region Conversions

		/// <summary>
		/// EMU is defined as 12700 per point, so an input of 12700 gives 1.0 and 6350 gives 0.5.
		/// </summary>
		public static double ToPoint(int emu)
		{
			return LengthUnitConverter.Convert(emu, LengthUnit.Emu, LengthUnit.Point);
		}

		/// <summary>
		/// Inverse of ToPoint. The fractional EMU result is rounded before it is truncated to int.
		/// </summary>
		public static int FromPoint(double point)
		{
			// Math.Round without a mode rounds halves to the even neighbour, so 2.5 EMU becomes 2
			// and 3.5 becomes 4. Values far beyond the int range overflow the unchecked cast and
			// give an unspecified result.
			return (int) System.Math.Round(LengthUnitConverter.Convert(point, LengthUnit.Point, LengthUnit.Emu));
		}

		#endregion

		#region Adjust Value

		/// <summary>
		/// Collects each gd child of an avLst element into a name-to-value map. Formulas that are
		/// not a plain "val n" constant are kept as NaN rather than dropped, so the name stays
		/// present, but WriteShapeAdjustValues later skips those NaN entries.
		/// </summary>
		public static IDictionary<string, double> ReadShapeAdjustValues(XElement avLst)
		{
			var adjustValues = new Dictionary<string, double>();

			// Children with any other element name are ignored.
			foreach (var gd in avLst.Elements) {
				if (gd.Name == "gd") {
					string name;
					string formula;
					ReadShapeGuide(gd, out name, out formula);
					// Guides without a name cannot be keyed and are skipped.
					if (!string.IsNullOrEmpty(name)) {
						// Dictionary.Add throws ArgumentException if two gd elements share a name,
						// so a duplicate guide aborts the whole read.
						adjustValues.Add(name, ParseAdjustValueFormula(formula));
					}
				}
			}

			return adjustValues;
		}

		/// <summary>
		/// Writes an a:avLst element with one a:gd child per entry, in the dictionary's enumeration
		/// order. An empty map still produces an empty avLst element.
		/// </summary>
		public static void WriteShapeAdjustValues(XWriter writer, IDictionary<string, double> adjustValues)
		{
			writer.WriteStartElement("a:avLst");
			foreach (var kv in adjustValues) {
				// NaN marks a value that could not be parsed or has no constant form. Skipping it
				// keeps "val NaN" out of the output, but it also means such guides are lost on a
				// read-then-write round trip.
				if (!double.IsNaN(kv.Value)) {
					WriteShapeGuide(writer, kv.Key, FormatAdjustValueFormula(kv.Value));
				}
			}
			writer.WriteEndElement();
		}

		/// <summary>
		/// Reads the raw name and fmla attributes without validation; ReadShapeAdjustValues handles
		/// an empty name and ParseAdjustValueFormula handles a null formula.
		/// </summary>
		private static void ReadShapeGuide(XElement gd, out string name, out string formula)
		{
			name = gd["name"];
			formula = gd["fmla"];
		}

		/// <summary>
		/// Emits a single a:gd element; the formula string is expected to be already formatted, as
		/// FormatAdjustValueFormula does.
		/// </summary>
		private static void WriteShapeGuide(XWriter writer, string name, string formula)
		{
			writer.WriteStartElement("a:gd");
			writer.WriteAttribute<string>("name", name);
			writer.WriteAttribute<string>("fmla", formula);
			writer.WriteEndElement();
		}

		private static double ParseAdjustValueFormula(string formula)
		{
			if (formula == null) {
				return double.NaN;
			}

			// The prefix check is ordinal and case-sensitive, so "Val 5" is rejected. "value 5"
			// passes this check but then fails to parse "ue 5".
			if (!formula.StartsWith("val", System.StringComparison.Ordinal)) {
				return double.NaN;
			}

			double value;
			// InvariantCulture makes "val 0.5" parse as one half on any machine locale. The Float
			// style also accepts a sign and an exponent, such as "val -1E3". A bare "val" leaves
			// an empty string and yields NaN.
			if (!double.TryParse(formula.Substring(3), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out value)) {
				return double.NaN;
			}
			return value;
		}

		/// <summary>
		/// Produces the form ParseAdjustValueFormula reads: 50000 becomes "val 50000" and 0.5
		/// becomes "val 0.5". Invariant culture keeps the decimal point as '.'.
		/// </summary>
		private static string FormatAdjustValueFormula(double value)
		{
			return string.Format(System.Globalization.CultureInfo.InvariantCulture, "val {0}", value);
		}

		#endregion

		#region Horizontal Position

		/// <summary>
		/// Exact, case-sensitive match on the relativeFrom attribute value. Null or any unknown
		/// string throws, unlike ToHorizontalPositionType, which falls back to a default.
		/// </summary>
		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
		{
			switch (value) {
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
			default:
				throw NotSupported<HorizontalPositionAnchor>(value);
			}
		}

		/// <summary>
		/// Inverse of ToHorizontalPositionAnchor, except that two enum values share one output
		/// string.
		/// </summary>
		public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor value)
		{
			switch (value) {
			case HorizontalPositionAnchor.Margin:
				return "margin";
			case HorizontalPositionAnchor.Page:
				return "page";
			case HorizontalPositionAnchor.Column:
				return "column";
			case HorizontalPositionAnchor.Character:
				return "character";
			case HorizontalPositionAnchor.LeftMargin:
			// TopLeftCorner has no string of its own and is written as "leftMargin", which
			// ToHorizontalPositionAnchor reads back as LeftMargin. The distinction does not
			// survive a round trip.
			case HorizontalPositionAnchor.TopLeftCorner:
				return "leftMargin";
			case HorizontalPositionAnchor.RightMargin:
				return "rightMargin";
			case HorizontalPositionAnchor.InsideMargin:
				return "insideMargin";
			case HorizontalPositionAnchor.OutsideMargin:
				return "outsideMargin";
			default:
				throw NotSupported<HorizontalPositionAnchor>(value);
			}
		}

		/// <summary>
		/// Anything unrecognized, including null, becomes Absolute rather than an error. Absolute
		/// is the one value that FromHorizontalPositionType refuses to write.
		/// </summary>
		public static HorizontalPositionType ToHorizontalPositionType(string value)
		{
			switch (value) {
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
			default:
				return HorizontalPositionType.Absolute;
			}
		}

		/// <summary>
		/// Absolute has no case here and reaches the throwing default, so callers must deal with
		/// absolute positions before calling this.
		/// </summary>
		public static string FromHorizontalPositionType(HorizontalPositionType positionType)
		{
			switch (positionType) {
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
			default:
				throw NotSupported<HorizontalPositionType>(positionType);
			}
		}

		#endregion

		#region Vertical Position

		/// <summary>
		/// Same strict matching as the horizontal anchor reader: unknown or null input throws
		/// NotSupportedException.
		/// </summary>
		public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
		{
			switch (value) {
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
			default:
				throw NotSupported<VerticalPositionAnchor>(value);
			}
		}

		/// <summary>
		/// Mirrors FromHorizontalPositionAnchor, including the shared output for TopLeftCorner.
		/// </summary>
		public static string FromVerticalPositionAnchor(VerticalPositionAnchor value)
		{
			switch (value) {
			case VerticalPositionAnchor.Margin:
				return "margin";
			case VerticalPositionAnchor.Page:
				return "page";
			case VerticalPositionAnchor.Paragraph:
				return "paragraph";
			case VerticalPositionAnchor.Line:
				return "line";
			case VerticalPositionAnchor.TopMargin:
			// TopLeftCorner is written as "topMargin" and is read back as TopMargin.
			case VerticalPositionAnchor.TopLeftCorner:
				return "topMargin";
			case VerticalPositionAnchor.BottomMargin:
				return "bottomMargin";
			case VerticalPositionAnchor.InsideMargin:
				return "insideMargin";
			case VerticalPositionAnchor.OutsideMargin:
				return "outsideMargin";
			default:
				throw NotSupported<VerticalPositionAnchor>(value);
			}
		}

		/// <summary>
		/// Unknown or null input falls back to Absolute, as in ToHorizontalPositionType.
		/// </summary>
		public static VerticalPositionType ToVerticalPositionType(string value)
		{
			switch (value) {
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
			default:
				return VerticalPositionType.Absolute;
			}
		}

		/// <summary>
		/// As with the horizontal writer, Absolute reaches default and throws.
		/// </summary>
		public static string FromVerticalPositionType(VerticalPositionType positionType)
		{
			switch (positionType) {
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
			default:
				throw NotSupported<VerticalPositionType>(positionType);
			}
		}

		#endregion

		#region Wrap

		/// <summary>
		/// Anything not listed, including the "bothSides" string that FromWrapTextType writes and
		/// null, maps to Both, so Both round-trips.
		/// </summary>
		public static WrapTextType ToWrapTextType(string value)
		{
			switch (value) {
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

		/// <summary>
		/// This writer never throws. Both, and any other value not listed, becomes "bothSides".
		/// </summary>
		public static string FromWrapTextType(WrapTextType value)
		{
			switch (value) {
			case WrapTextType.Largest:
				return "largest";
			case WrapTextType.Left:
				return "left";
			case WrapTextType.Right:
				return "right";
			default:
				return "bothSides";
			}
		}

		#endregion

		#region Shape

		/// <summary>
		/// Maps preset geometry names to ShapeType. Matching is exact and case-sensitive.
		/// </summary>
		public static ShapeType ToShapeType(string value)
		{
			switch (value) {
			case "rect":
				return ShapeType.Rectangle;
			// Two geometry names collapse into Line, and FromShapeType writes Line only as "line".
			// A "straightConnector1" source is therefore written back as "line".
			case "line":
			case "straightConnector1":
				return ShapeType.Line;
			case "ellipse":
				return ShapeType.Oval;
			case "roundRect":
				return ShapeType.RoundedRectangle;
			case "round1Rect":
				return ShapeType.RoundSingleCornerRectangle;
			case "round2DiagRect":
				return ShapeType.RoundDiagonalCornerRectangle;
			case "round2SameRect":
				return ShapeType.RoundSameSideCornerRectangle;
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
			// Any geometry without its own case here, and null, becomes Custom.
			default:
				return ShapeType.Custom;
			}
		}

		/// <summary>
		/// Inverse of ToShapeType for every named shape.
		/// </summary>
		public static string FromShapeType(ShapeType value)
		{
			switch (value) {
			case ShapeType.Rectangle:
				return "rect";
			case ShapeType.Line:
				return "line";
			case ShapeType.Oval:
				return "ellipse";
			case ShapeType.RoundedRectangle:
				return "roundRect";
			case ShapeType.RoundSingleCornerRectangle:
				return "round1Rect";
			case ShapeType.RoundDiagonalCornerRectangle:
				return "round2DiagRect";
			case ShapeType.RoundSameSideCornerRectangle:
				return "round2SameRect";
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
			// Custom is never given a string here, so writing a shape that was read as Custom
			// throws. Callers need another path for such shapes.
			default:
				throw NotSupported<ShapeType>(value);
			}
		}

		#endregion

		#region Text Direction

		/// <summary>
		/// Only the two rotated forms are recognized; "horz" and every other value, including null,
		/// become Horizontal.
		/// </summary>
		public static TextDirection ToTextDirection(string value)
		{
			switch (value) {
			case "vert":
				return TextDirection.Rotate90;
			case "vert270":
				return TextDirection.Rotate270;
			default:
				return TextDirection.Horizontal;
			}
		}

		/// <summary>
		/// Horizontal and any unlisted value are written as "horz".
		/// </summary>
		public static string FromTextDirection(TextDirection value)
		{
			switch (value) {
			case TextDirection.Rotate90:
				return "vert";
			case TextDirection.Rotate270:
				return "vert270";
			default:
				return "horz";
			}
		}

		#endregion

		#region Vertical Alignment

		/// <summary>
		/// "t", unknown values and null all become Top.
		/// </summary>
		public static VerticalAlignment ToVerticalAlignment(string value)
		{
			switch (value) {
			case "b":
				return VerticalAlignment.Bottom;
			case "ctr":
				return VerticalAlignment.Center;
			default:
				return VerticalAlignment.Top;
			}
		}

		/// <summary>
		/// Top and any other unlisted value are written as "t", which reads back as Top.
		/// </summary>
		public static string FromVerticalAlignment(VerticalAlignment value)
		{
			switch (value) {
			case VerticalAlignment.Center:
				return "ctr";
			case VerticalAlignment.Bottom:
				return "b";
			default:
				return "t";
			}
		}

		#endregion

		#region Line Style

		/// <summary>
		/// "sng", unknown values and null all become Simple.
		/// </summary>
		public static PenCompoundType ToPenCompoundType(string value)
		{
			switch (value) {
			case "dbl":
				return PenCompoundType.Double;
			case "thickThin":
				return PenCompoundType.ThickThin;
			case "thinThick":
				return PenCompoundType.ThinThick;
			case "tri":
				return PenCompoundType.Triple;
			default:
				return PenCompoundType.Simple;
			}
		}

		/// <summary>
		/// Simple and any unlisted value are written as "sng".
		/// </summary>
		public static string FromPenCompoundType(PenCompoundType value)
		{
			switch (value) {
			case PenCompoundType.Double:
				return "dbl";
			case PenCompoundType.ThickThin:
				return "thickThin";
			case PenCompoundType.ThinThick:
				return "thinThick";
			case PenCompoundType.Triple:
				return "tri";
			default:
				return "sng";
			}
		}

		/// <summary>
		/// Unknown or null sizes fall back to Medium, the same value as "med".
		/// </summary>
		public static LineEndLength ToLineEndLength(string value)
		{
			switch (value) {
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

		/// <summary>
		/// Only the three defined values have strings; a value outside them, such as one produced
		/// by casting an int, throws.
		/// </summary>
		public static string FromLineEndLength(LineEndLength value)
		{
			switch (value) {
			case LineEndLength.Small:
				return "sm";
			case LineEndLength.Medium:
				return "med";
			case LineEndLength.Large:
				return "lg";
			default:
				throw NotSupported<LineEndLength>(value);
			}
		}

		/// <summary>
		/// Same mapping and Medium fallback as ToLineEndLength, but for the width enum.
		/// </summary>
		public static LineEndWidth ToLineEndWidth(string value)
		{
			switch (value) {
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

		/// <summary>
		/// Undefined enum values throw here as in FromLineEndLength.
		/// </summary>
		public static string FromLineEndWidth(LineEndWidth value)
		{
			switch (value) {
			case LineEndWidth.Small:
				return "sm";
			case LineEndWidth.Medium:
				return "med";
			case LineEndWidth.Large:
				return "lg";
			default:
				throw NotSupported<LineEndWidth>(value);
			}
		}

		/// <summary>
		/// Line-end shapes; matching is exact and case-sensitive.
		/// </summary>
		public static LineEndType ToLineEndType(string value)
		{
			switch (value) {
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
			// An explicit "none", null and any unknown type all become None.
			case "none":
			default:
				return LineEndType.None;
			}
		}

		/// <summary>
		/// Unlike the reader, this writer lists None explicitly, so only values outside the enum's
		/// named members throw.
		/// </summary>
		public static string FromLineEndType(LineEndType value)
		{
			switch (value) {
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

		#endregion

		#region Errors

		/// <summary>
		/// Chosen when the unsupported value is an enum. Convert.ToString with InvariantCulture
		/// gives the member name, or its number if the value is not a named member. Because the
		/// call sites pass T explicitly, a string argument does not fit this overload and binds to
		/// the string one below instead.
		/// </summary>
		private static System.NotSupportedException NotSupported<T>(T value)
		{
			return NotSupported<T>(System.Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// Chosen when a reader passes the raw string; typeof(T).Name supplies the enum's simple
		/// name for the message, for example "ShapeType".
		/// </summary>
		private static System.NotSupportedException NotSupported<T>(string value)
		{
			return NotSupported(typeof(T).Name, value);
		}

		/// <summary>
		/// Every conversion error in this class ends here, so the exception's shape and message
		/// come from OpenXmlConvert.NotSupported.
		/// </summary>
		private static System.NotSupportedException NotSupported(string valueType, string value)
		{
			return OpenXmlConvert.NotSupported(valueType, value);
		}

		#endregion
	}
}
