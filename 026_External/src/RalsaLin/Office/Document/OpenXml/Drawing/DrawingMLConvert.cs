/*
 * Converts between DrawingML attribute text and the drawing model's types. It covers preset and
 * theme color names to Color values, element types to namespace prefixes, URIs and display names,
 * EMU and angle integers to points and degrees, and shape-guide formulas to fractional adjust
 * values. It also maps position, wrap, shape and vertical-alignment keywords to enum members and
 * back. The class holds no mutable state, only read-only tables built once at type initialization,
 * so its methods can be called in any order. Unrecognized keywords or enum members end in a
 * NotSupportedException built by one shared helper.
 */
namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    using External.Xml;
    using RalsaLin.Office.Document.Drawing;
    using System;
    using System.Collections.Generic;
    using System.Linq;

    internal static class DrawingMLConvert
    {
        /// <summary>
        /// A fresh object with no data, so it compares equal to no other object under default
        /// reference equality. Its only use is as a unique marker identity.
        /// </summary>
        public static readonly object PreservationKey = new object();

        /// <summary>
        /// Lookup table from preset color names to RGB bytes, built with
        /// StringComparer.OrdinalIgnoreCase. Because of that comparer, "AliceBlue", "aliceblue" and
        /// "aliceBlue" all find the same entry. Some names share one RGB value, such as aqua and
        /// cyan, or fuchsia and magenta, so a color cannot be mapped back to a single name. Adding
        /// a key that differs from an existing one only by case makes the initializer's Add throw,
        /// which fails the type's static initialization.
        /// </summary>
        private static readonly IDictionary<string, Color> presetColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase)
        {
            { "aliceBlue", new Color(0xF0, 0xF8, 0xFF) },
            { "antiqueWhite", new Color(0xFA, 0xEB, 0xD7) },
            { "aqua", new Color(0x00, 0xFF, 0xFF) },
            { "aquamarine", new Color(0x7F, 0xFF, 0xD4) },
            { "azure", new Color(0xF0, 0xFF, 0xFF) },
            { "beige", new Color(0xF5, 0xF5, 0xDC) },
            { "bisque", new Color(0xFF, 0xE4, 0xC4) },
            { "black", new Color(0x00, 0x00, 0x00) },
            { "blanchedAlmond", new Color(0xFF, 0xEB, 0xCD) },
            { "blue", new Color(0x00, 0x00, 0xFF) },
            { "blueViolet", new Color(0x8A, 0x2B, 0xE2) },
            { "brown", new Color(0xA5, 0x2A, 0x2A) },
            { "burlyWood", new Color(0xDE, 0xB8, 0x87) },
            { "cadetBlue", new Color(0x5F, 0x9E, 0xA0) },
            { "chartreuse", new Color(0x7F, 0xFF, 0x00) },
            { "chocolate", new Color(0xD2, 0x69, 0x1E) },
            { "coral", new Color(0xFF, 0x7F, 0x50) },
            { "cornflowerBlue", new Color(0x64, 0x95, 0xED) },
            { "cornsilk", new Color(0xFF, 0xF8, 0xDC) },
            { "crimson", new Color(0xDC, 0x14, 0x3C) },
            { "cyan", new Color(0x00, 0xFF, 0xFF) },
            { "deepPink", new Color(0xFF, 0x14, 0x93) },
            { "deepSkyBlue", new Color(0x00, 0xBF, 0xFF) },
            { "dimGray", new Color(0x69, 0x69, 0x69) },
            { "dkBlue", new Color(0x00, 0x00, 0x8B) },
            { "dkCyan", new Color(0x00, 0x8B, 0x8B) },
            { "dkGoldenrod", new Color(0xB8, 0x86, 0x0B) },
            { "dkGray", new Color(0xA9, 0xA9, 0xA9) },
            { "dkGreen", new Color(0x00, 0x64, 0x00) },
            { "dkKhaki", new Color(0xBD, 0xB7, 0x6B) },
            { "dkMagenta", new Color(0x8B, 0x00, 0x8B) },
            { "dkOliveGreen", new Color(0x55, 0x6B, 0x2F) },
            { "dkOrange", new Color(0xFF, 0x8C, 0x00) },
            { "dkOrchid", new Color(0x99, 0x32, 0xCC) },
            { "dkRed", new Color(0x8B, 0x00, 0x00) },
            { "dkSalmon", new Color(0xE9, 0x96, 0x7A) },
            { "dkSeaGreen", new Color(0x8F, 0xBC, 0x8B) },
            { "dkSlateBlue", new Color(0x48, 0x3D, 0x8B) },
            { "dkSlateGray", new Color(0x2F, 0x4F, 0x4F) },
            { "dkTurquoise", new Color(0x00, 0xCE, 0xD1) },
            { "dkViolet", new Color(0x94, 0x00, 0xD3) },
            { "dodgerBlue", new Color(0x1E, 0x90, 0xFF) },
            { "firebrick", new Color(0xB2, 0x22, 0x22) },
            { "floralWhite", new Color(0xFF, 0xFA, 0xF0) },
            { "forestGreen", new Color(0x22, 0x8B, 0x22) },
            { "fuchsia", new Color(0xFF, 0x00, 0xFF) },
            { "gainsboro", new Color(0xDC, 0xDC, 0xDC) },
            { "ghostWhite", new Color(0xF8, 0xF8, 0xFF) },
            { "gold", new Color(0xFF, 0xD7, 0x00) },
            { "goldenrod", new Color(0xDA, 0xA5, 0x20) },
            { "gray", new Color(0x80, 0x80, 0x80) },
            { "green", new Color(0x00, 0x80, 0x00) },
            { "greenYellow", new Color(0xAD, 0xFF, 0x2F) },
            { "honeydew", new Color(0xF0, 0xFF, 0xF0) },
            { "hotPink", new Color(0xFF, 0x69, 0xB4) },
            { "indianRed", new Color(0xCD, 0x5C, 0x5C) },
            { "indigo", new Color(0x4B, 0x00, 0x82) },
            { "ivory", new Color(0xFF, 0xFF, 0xF0) },
            { "khaki", new Color(0xF0, 0xE6, 0x8C) },
            { "lavender", new Color(0xE6, 0xE6, 0xFA) },
            { "lavenderBlush", new Color(0xFF, 0xF0, 0xF5) },
            { "lawnGreen", new Color(0x7C, 0xFC, 0x00) },
            { "lemonChiffon", new Color(0xFF, 0xFA, 0xCD) },
            { "lime", new Color(0x00, 0xFF, 0x00) },
            { "limeGreen", new Color(0x32, 0xCD, 0x32) },
            { "linen", new Color(0xFA, 0xF0, 0xE6) },
            { "ltBlue", new Color(0xAD, 0xD8, 0xE6) },
            { "ltCoral", new Color(0xF0, 0x80, 0x80) },
            { "ltCyan", new Color(0xE0, 0xFF, 0xFF) },
            { "ltGoldenrodYellow", new Color(0xFA, 0xFA, 0x78) },
            { "ltGray", new Color(0xD3, 0xD3, 0xD3) },
            { "ltGreen", new Color(0x90, 0xEE, 0x90) },
            { "ltPink", new Color(0xFF, 0xB6, 0xC1) },
            { "ltSalmon", new Color(0xFF, 0xA0, 0x7A) },
            { "ltSeaGreen", new Color(0x20, 0xB2, 0xAA) },
            { "ltSkyBlue", new Color(0x87, 0xCE, 0xFA) },
            { "ltSlateGray", new Color(0x77, 0x88, 0x99) },
            { "ltSteelBlue", new Color(0xB0, 0xC4, 0xDE) },
            { "ltYellow", new Color(0xFF, 0xFF, 0xE0) },
            { "magenta", new Color(0xFF, 0x00, 0xFF) },
            { "maroon", new Color(0x80, 0x00, 0x00) },
            { "medAquamarine", new Color(0x66, 0xCD, 0xAA) },
            { "medBlue", new Color(0x00, 0x00, 0xCD) },
            { "medOrchid", new Color(0xBA, 0x55, 0xD3) },
            { "medPurple", new Color(0x93, 0x70, 0xDB) },
            { "medSeaGreen", new Color(0x3C, 0xB3, 0x71) },
            { "medSlateBlue", new Color(0x7B, 0x68, 0xEE) },
            { "medSpringGreen", new Color(0x00, 0xFA, 0x9A) },
            { "medTurquoise", new Color(0x48, 0xD1, 0xCC) },
            { "medVioletRed", new Color(0xC7, 0x15, 0x85) },
            { "midnightBlue", new Color(0x19, 0x19, 0x70) },
            { "mintCream", new Color(0xF5, 0xFF, 0xFA) },
            { "mistyRose", new Color(0xFF, 0xE4, 0xE1) },
            { "moccasin", new Color(0xFF, 0xE4, 0xB5) },
            { "navajoWhite", new Color(0xFF, 0xDE, 0xAD) },
            { "navy", new Color(0x00, 0x00, 0x80) },
            { "oldLace", new Color(0xFD, 0xF5, 0xE6) },
            { "olive", new Color(0x80, 0x80, 0x00) },
            { "oliveDrab", new Color(0x6B, 0x8E, 0x23) },
            { "orange", new Color(0xFF, 0xA5, 0x00) },
            { "orangeRed", new Color(0xFF, 0x45, 0x00) },
            { "orchid", new Color(0xDA, 0x70, 0xD6) },
            { "paleGoldenrod", new Color(0xEE, 0xE8, 0xAA) },
            { "paleGreen", new Color(0x98, 0xFB, 0x98) },
            { "paleTurquoise", new Color(0xAF, 0xEE, 0xEE) },
            { "paleVioletRed", new Color(0xDB, 0x70, 0x93) },
            { "papayaWhip", new Color(0xFF, 0xEF, 0xD5) },
            { "peachPuff", new Color(0xFF, 0xDA, 0xB9) },
            { "peru", new Color(0xCD, 0x85, 0x3F) },
            { "pink", new Color(0xFF, 0xC0, 0xCB) },
            { "plum", new Color(0xDD, 0xA0, 0xDD) },
            { "powderBlue", new Color(0xB0, 0xE0, 0xE6) },
            { "purple", new Color(0x80, 0x00, 0x80) },
            { "red", new Color(0xFF, 0x00, 0x00) },
            { "rosyBrown", new Color(0xBC, 0x8F, 0x8F) },
            { "royalBlue", new Color(0x41, 0x69, 0xE1) },
            { "saddleBrown", new Color(0x8B, 0x45, 0x13) },
            { "salmon", new Color(0xFA, 0x80, 0x72) },
            { "sandyBrown", new Color(0xF4, 0xA4, 0x60) },
            { "seaGreen", new Color(0x2E, 0x8B, 0x57) },
            { "seaShell", new Color(0xFF, 0xF5, 0xEE) },
            { "sienna", new Color(0xA0, 0x52, 0x2D) },
            { "silver", new Color(0xC0, 0xC0, 0xC0) },
            { "skyBlue", new Color(0x87, 0xCE, 0xEB) },
            { "slateBlue", new Color(0x6A, 0x5A, 0xCD) },
            { "slateGray", new Color(0x70, 0x80, 0x90) },
            { "snow", new Color(0xFF, 0xFA, 0xFA) },
            { "springGreen", new Color(0x00, 0xFF, 0x7F) },
            { "steelBlue", new Color(0x46, 0x82, 0xB4) },
            { "tan", new Color(0xD2, 0xB4, 0x8C) },
            { "teal", new Color(0x00, 0x80, 0x80) },
            { "thistle", new Color(0xD8, 0xBF, 0xD8) },
            { "tomato", new Color(0xFF, 0x63, 0x47) },
            { "turquoise", new Color(0x40, 0xE0, 0xD0) },
            { "violet", new Color(0xEE, 0x82, 0xEE) },
            { "wheat", new Color(0xF5, 0xDE, 0xB3) },
            { "white", new Color(0xFF, 0xFF, 0xFF) },
            { "whiteSmoke", new Color(0xF5, 0xF5, 0xF5) },
            { "yellow", new Color(0xFF, 0xFF, 0x00) },
            { "yellowGreen", new Color(0x9A, 0xCD, 0x32) },
        };

        /// <summary>
        /// Fixed theme slot colors that do not depend on any theme in the document being read. Each
        /// color is built from a single packed integer instead of three bytes. The comparer is
        /// case-insensitive, as for preset colors. The placeholder slot "phClr" maps to
        /// Color.Empty, so looking it up returns an empty color instead of throwing. Some slots
        /// share values, such as bg1 with lt1 and tx2 with dk2.
        /// </summary>
        private static readonly IDictionary<string, Color> themeColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase)
        {
            { "accent1", new Color(0x4F81BD) },
            { "accent2", new Color(0xC0504D) },
            { "accent3", new Color(0x9BBB59) },
            { "accent4", new Color(0x8064A2) },
            { "accent5", new Color(0x4BACC6) },
            { "accent6", new Color(0xF79646) },
            { "bg1", new Color(0xFFFFFF) },
            { "bg2", new Color(0xEEECE1) },
            { "dk1", new Color(0x000000) },
            { "dk2", new Color(0x1F497D) },
            { "folHlink", new Color(0x800080) },
            { "hlink", new Color(0x0000FF) },
            { "lt1", new Color(0xFFFFFF) },
            { "lt2", new Color(0xEEECE1) },
            { "phClr", Color.Empty },
            { "tx1", new Color(0x000000) },
            { "tx2", new Color(0x1F497D) },
        };

        /// <summary>
        /// Namespace prefix used for each supported element type. Shape and TextBox share "pt", so
        /// the prefix alone does not tell those two apart. Only these three element types have
        /// entries.
        /// </summary>
        private static readonly IDictionary<ElementType, string> supportedNamespacePrefixes = new Dictionary<ElementType, string>
        {
            { ElementType.Shape, "pt" },
            { ElementType.TextBox, "pt" },
            { ElementType.Picture, "pic" },
        };

        /// <summary>
        /// Namespace URI for each supported element type, keyed like the prefix table above. Shape
        /// and TextBox share the main DrawingML namespace, while Picture uses the separate picture
        /// namespace.
        /// </summary>
        private static readonly IDictionary<ElementType, string> supportedNamespaceUris = new Dictionary<ElementType, string>
        {
            { ElementType.Shape, "http://schemas.openxmlformats.org/drawingml/2006/main" },
            { ElementType.TextBox, "http://schemas.openxmlformats.org/drawingml/2006/main" },
            { ElementType.Picture, "http://schemas.openxmlformats.org/drawingml/2006/picture" },
        };

        /// <summary>
        /// Human-readable display name for each supported element type. ToDescriptiveName reads
        /// this table, and it has entries for the same three types as the namespace tables.
        /// </summary>
        private static readonly IDictionary<ElementType, string> descriptiveNames = new Dictionary<ElementType, string>
        {
            { ElementType.Shape, "Autoform" },
            { ElementType.TextBox, "Textfeld" },
            { ElementType.Picture, "Grafik" }
        };

        /// <summary>
        /// Resolves a preset color name through the case-insensitive table, so "Red" and "red" both
        /// return the same 0xFF,0x00,0x00 color. A missing name is turned into a
        /// NotSupportedException naming System.String and the requested text. A null name makes the
        /// dictionary throw ArgumentNullException, which this catch does not handle.
        /// </summary>
        public static Color FromPresetColor(string presetColor)
        {
            try
            {
                // Indexing instead of TryGetValue means an unknown name arrives as
                // KeyNotFoundException, which the catch below replaces with the module's own
                // exception type.
                return presetColors[presetColor];
            }
            catch (KeyNotFoundException)
            {
                throw NotSupported(presetColor);
            }
        }

        /// <summary>
        /// Same lookup and error translation as FromPresetColor, but over the theme slot table. For
        /// example, "accent1" and "ACCENT1" both succeed. "phClr" succeeds too and yields
        /// Color.Empty, while a name such as "accent7" throws NotSupportedException.
        /// </summary>
        public static Color FromThemeColor(string themeColor)
        {
            try
            {
                return themeColors[themeColor];
            }
            catch (KeyNotFoundException)
            {
                throw NotSupported(themeColor);
            }
        }

        /// <summary>
        /// Checks whether the text equals any value in the prefix table. It uses a linear LINQ
        /// Contains over the values with default string equality, so the match is case-sensitive,
        /// unlike the color lookups. "pt" and "pic" return true, while "PT" returns false.
        /// </summary>
        public static bool IsNamespacePrefixSupported(string namespacePrefix)
        {
            return supportedNamespacePrefixes.Values.Contains(namespacePrefix);
        }

        /// <summary>
        /// Returns true only if the URI exactly equals one of the values in the namespace URI
        /// table. Since Shape and TextBox share a URI, this tells only whether the namespace is
        /// handled, not which element type it belongs to.
        /// </summary>
        public static bool IsNamespaceUriSupported(string namespaceUri)
        {
            return supportedNamespaceUris.Values.Contains(namespaceUri);
        }

        /// <summary>
        /// Direct index into the prefix table. An element type without an entry raises the
        /// dictionary's KeyNotFoundException unchanged, not the NotSupportedException used
        /// elsewhere in this class.
        /// </summary>
        public static string ToNamespacePrefix(ElementType elementType)
        {
            return supportedNamespacePrefixes[elementType];
        }

        /// <summary>
        /// Direct index into the URI table. For element types missing from it, it throws
        /// KeyNotFoundException as ToNamespacePrefix does.
        /// </summary>
        public static string ToNamespaceUri(ElementType elementType)
        {
            return supportedNamespaceUris[elementType];
        }

        /// <summary>
        /// Returns the display name from the table above. For element types not listed there it
        /// throws KeyNotFoundException.
        /// </summary>
        public static string ToDescriptiveName(ElementType elementType)
        {
            return descriptiveNames[elementType];
        }

        /// <summary>
        /// Converts English Metric Units to points at 12700 EMU per point. Dividing by a double
        /// literal avoids integer truncation: 25400 gives 2.0, and 6350 gives 0.5 instead of 0.
        /// </summary>
        public static double ToPoint(int emu)
        {
            return emu / 12700.0;
        }

        /// <summary>
        /// Inverse of ToPoint: it multiplies by 12700 and rounds to the nearest whole EMU.
        /// Math.Round without a mode rounds halves to even. For example, 1.5 points gives 19050 and
        /// 2.0 gives 25400. The int cast only yields a meaningful result while the product fits in
        /// an int, that is, up to about 169,093 points.
        /// </summary>
        public static int FromPoint(double point)
        {
            return (int)Math.Round(point * 12700.0);
        }

        /// <summary>
        /// Collects the shape's adjust values from the gd children of the given avLst element,
        /// keyed by each guide's name. Only guides whose formula starts with "val" are kept; others
        /// are skipped and so are not written back by WriteShapeAdjustValues. With no gd children
        /// the result is an empty dictionary.
        /// </summary>
        public static IDictionary<string, double> ReadShapeAdjustValues(XElement avLst)
        {
            var adjustValues = new Dictionary<string, double>();

            foreach (var gd in avLst.GetElements("gd"))
            {
                string name;
                string formula;

                // Reads the guide's name and formula text through out parameters.
                ReadShapeGuide(gd, out name, out formula);

                // Substring(4) skips the three letters "val" plus one separator character, so the
                // formula must have exactly one character after "val" before the number. "val
                // 25000" yields "25000", which parses to 0.5. A formula of exactly "val" would
                // make Substring throw ArgumentOutOfRangeException.
                if (formula.StartsWith("val"))
                {
                    // Dictionary.Add throws ArgumentException if two gd elements carry the same
                    // name, so duplicate guide names stop the whole read.
                    adjustValues.Add(name, ParseAdjustValueFormula(formula.Substring(4)));
                }
            }

            return adjustValues;
        }

        /// <summary>
        /// Writes one gd element per entry, with the formula rebuilt as "val " followed by the
        /// scaled integer. This matches the prefix ReadShapeAdjustValues strips. For example, the
        /// pair ("adj", 0.5) produces name="adj" and fmla="val 25000". Elements appear in the
        /// dictionary's enumeration order.
        /// </summary>
        public static void WriteShapeAdjustValues(XWriter writer, IDictionary<string, double> adjustValues)
        {
            foreach (var pair in adjustValues)
            {
                WriteShapeGuide(writer, pair.Key, string.Concat("val ", FormatAdjustValueFormula(pair.Value)));
            }
        }

        /// <summary>
        /// Reads the guide's "name" and "fmla" attributes through GetAttributeValue and returns
        /// them through out parameters. It keeps no other state.
        /// </summary>
        private static void ReadShapeGuide(XElement gd, out string name, out string formula)
        {
            name = gd.GetAttributeValue("name");
            formula = gd.GetAttributeValue("fmla");
        }

        /// <summary>
        /// Both attributes are added before WriteElement is called, so they are in place when the
        /// gd element is written. The element name "gd" and attribute names mirror those
        /// ReadShapeGuide reads.
        /// </summary>
        private static void WriteShapeGuide(XWriter writer, string name, string formula)
        {
            writer.AddAttribute("name", name);
            writer.AddAttribute("fmla", formula);

            writer.WriteElement("gd");
        }

        /// <summary>
        /// Adjust values are stored as integers where 50000 stands for 1.0. So "25000" gives 0.5,
        /// "-10000" gives -0.2, and "100000" gives 2.0. int.Parse uses the current culture and
        /// throws FormatException on text such as "12.5", and OverflowException beyond the int
        /// range.
        /// </summary>
        private static double ParseAdjustValueFormula(string formula)
        {
            return int.Parse(formula) / 50000.0;
        }

        /// <summary>
        /// Reverses ParseAdjustValueFormula: it scales by 50000, rounds halves to even, and formats
        /// the int with the current culture. For example, 0.25 becomes "12500" and 0.4 becomes
        /// "20000".
        /// </summary>
        private static string FormatAdjustValueFormula(double value)
        {
            return ((int)Math.Round(value * 50000.0)).ToString();
        }

        /// <summary>
        /// Maps a DrawingML horizontal anchor keyword to the model's enum. The string switch
        /// compares with ordinal, case-sensitive equality, so only these seven exact spellings are
        /// accepted. Any other text, such as "Margin" or "page", reaches the default branch and
        /// throws NotSupportedException naming System.String and the rejected value.
        /// </summary>
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
        {
            switch (value)
            {
                case "char":
                    return HorizontalPositionAnchor.Character;

                case "column":
                    return HorizontalPositionAnchor.Page;

                case "insideMargin":
                    return HorizontalPositionAnchor.LeftMargin;

                case "leftMargin":
                    return HorizontalPositionAnchor.LeftPage;

                case "margin":
                    return HorizontalPositionAnchor.Margin;

                case "outsideMargin":
                    return HorizontalPositionAnchor.RightMargin;

                case "rightMargin":
                    return HorizontalPositionAnchor.RightPage;

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Maps each of the seven horizontal anchor members to a keyword. Any other value, such as
        /// an integer cast to the enum, falls to the default branch. The exception message then
        /// shows the enum's full type name and the value's ToString, which is the bare number for
        /// undefined members.
        /// </summary>
        public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor value)
        {
            switch (value)
            {
                case HorizontalPositionAnchor.Character:
                    return "char";

                case HorizontalPositionAnchor.LeftMargin:
                    return "leftMargin";

                case HorizontalPositionAnchor.LeftPage:
                    return "page";

                case HorizontalPositionAnchor.Margin:
                    return "margin";

                case HorizontalPositionAnchor.Page:
                    return "column";

                case HorizontalPositionAnchor.RightMargin:
                    return "rightMargin";

                case HorizontalPositionAnchor.RightPage:
                    return "insideMargin";

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Chooses between the two horizontal position forms: "align" maps to Absolute and
        /// "posOffset" to Relative. These two pairs map back to the same strings in
        /// FromHorizontalPositionType. Anything else, including a different casing, throws
        /// NotSupportedException.
        /// </summary>
        public static HorizontalPositionType ToHorizontalPositionType(string value)
        {
            switch (value)
            {
                case "align":
                    return HorizontalPositionType.Absolute;

                case "posOffset":
                    return HorizontalPositionType.Relative;

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reverse of ToHorizontalPositionType for its two members. Other enum values throw
        /// NotSupportedException naming HorizontalPositionType's full name.
        /// </summary>
        public static string FromHorizontalPositionType(HorizontalPositionType positionType)
        {
            switch (positionType)
            {
                case HorizontalPositionType.Absolute:
                    return "align";

                case HorizontalPositionType.Relative:
                    return "posOffset";

                default:
                    throw NotSupported(positionType);
            }
        }

        /// <summary>
        /// Maps vertical anchor keywords with exact, case-sensitive matching. Each of the seven
        /// keywords maps to a distinct member, and FromVerticalPositionAnchor maps that member back
        /// to the same keyword. For example, "insideMargin" gives BottomPage, which writes back as
        /// "insideMargin".
        /// </summary>
        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
        {
            switch (value)
            {
                case "bottomMargin":
                    return VerticalPositionAnchor.BottomMargin;

                case "insideMargin":
                    return VerticalPositionAnchor.BottomPage;

                case "line":
                    return VerticalPositionAnchor.Line;

                case "margin":
                    return VerticalPositionAnchor.Margin;

                case "outsideMargin":
                    return VerticalPositionAnchor.TopPage;

                case "paragraph":
                    return VerticalPositionAnchor.Paragraph;

                case "topMargin":
                    return VerticalPositionAnchor.TopMargin;

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Exact inverse of ToVerticalPositionAnchor over its seven members. The two page members
        /// map to the inside and outside margin keywords, not to page names. Any other value
        /// throws.
        /// </summary>
        public static string FromVerticalPositionAnchor(VerticalPositionAnchor value)
        {
            switch (value)
            {
                case VerticalPositionAnchor.BottomMargin:
                    return "bottomMargin";

                case VerticalPositionAnchor.BottomPage:
                    return "insideMargin";

                case VerticalPositionAnchor.Line:
                    return "line";

                case VerticalPositionAnchor.Margin:
                    return "margin";

                case VerticalPositionAnchor.Paragraph:
                    return "paragraph";

                case VerticalPositionAnchor.TopMargin:
                    return "topMargin";

                case VerticalPositionAnchor.TopPage:
                    return "outsideMargin";

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Same two keywords and result mapping as ToHorizontalPositionType, but producing the
        /// vertical enum. Unknown text throws NotSupportedException naming System.String.
        /// </summary>
        public static VerticalPositionType ToVerticalPositionType(string value)
        {
            switch (value)
            {
                case "align":
                    return VerticalPositionType.Absolute;

                case "posOffset":
                    return VerticalPositionType.Relative;

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reverse of ToVerticalPositionType. Absolute writes "align" and Relative writes
        /// "posOffset", and any other value throws.
        /// </summary>
        public static string FromVerticalPositionType(VerticalPositionType positionType)
        {
            switch (positionType)
            {
                case VerticalPositionType.Absolute:
                    return "align";

                case VerticalPositionType.Relative:
                    return "posOffset";

                default:
                    throw NotSupported(positionType);
            }
        }

        /// <summary>
        /// Maps the four wrap-side keywords to WrapTextType one to one, and FromWrapTextType maps
        /// each member back. Matching is case-sensitive, so "BothSides" is rejected while
        /// "bothSides" is accepted.
        /// </summary>
        public static WrapTextType ToWrapTextType(string value)
        {
            switch (value)
            {
                case "bothSides":
                    return WrapTextType.BothSides;

                case "largest":
                    return WrapTextType.Largest;

                case "left":
                    return WrapTextType.Left;

                case "right":
                    return WrapTextType.Right;

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToWrapTextType for its four members. Any other value throws
        /// NotSupportedException with the enum's full name.
        /// </summary>
        public static string FromWrapTextType(WrapTextType value)
        {
            switch (value)
            {
                case WrapTextType.BothSides:
                    return "bothSides";

                case WrapTextType.Largest:
                    return "largest";

                case WrapTextType.Left:
                    return "left";

                case WrapTextType.Right:
                    return "right";

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Maps a preset geometry keyword to ShapeType by exact, case-sensitive match. Most member
        /// names are the keyword with a capital first letter. A few differ, so they need care when
        /// edited: actionButtonBackPrevious and actionButtonForwardNext map to ActionButtonPrevious
        /// and ActionButtonNext, flowChartPredefinedProcess maps to FlowChartPreDefinedProcess,
        /// rtTriangle to RTTriangle, and uturnArrow to UTurnArrow. Unknown keywords throw
        /// NotSupportedException.
        /// </summary>
        public static ShapeType ToShapeType(string value)
        {
            switch (value)
            {
                case "accentBorderCallout1":
                    return ShapeType.AccentBorderCallout1;

                case "accentBorderCallout2":
                    return ShapeType.AccentBorderCallout2;

                case "accentBorderCallout3":
                    return ShapeType.AccentBorderCallout3;

                case "accentCallout1":
                    return ShapeType.AccentCallout1;

                case "accentCallout2":
                    return ShapeType.AccentCallout2;

                case "accentCallout3":
                    return ShapeType.AccentCallout3;

                case "actionButtonBackPrevious":
                    return ShapeType.ActionButtonPrevious;

                case "actionButtonBeginning":
                    return ShapeType.ActionButtonBeginning;

                case "actionButtonBlank":
                    return ShapeType.ActionButtonBlank;

                case "actionButtonDocument":
                    return ShapeType.ActionButtonDocument;

                case "actionButtonEnd":
                    return ShapeType.ActionButtonEnd;

                case "actionButtonForwardNext":
                    return ShapeType.ActionButtonNext;

                case "actionButtonHelp":
                    return ShapeType.ActionButtonHelp;

                case "actionButtonHome":
                    return ShapeType.ActionButtonHome;

                case "actionButtonInformation":
                    return ShapeType.ActionButtonInformation;

                case "actionButtonReturn":
                    return ShapeType.ActionButtonReturn;

                case "actionButtonMovie":
                    return ShapeType.ActionButtonMovie;

                case "actionButtonSound":
                    return ShapeType.ActionButtonSound;

                case "arc":
                    return ShapeType.Arc;

                case "bentArrow":
                    return ShapeType.BentArrow;

                case "bentConnector2":
                    return ShapeType.BentConnector2;

                case "bentConnector3":
                    return ShapeType.BentConnector3;

                case "bentConnector4":
                    return ShapeType.BentConnector4;

                case "bentConnector5":
                    return ShapeType.BentConnector5;

                case "bentUpArrow":
                    return ShapeType.BentUpArrow;

                case "bevel":
                    return ShapeType.Bevel;

                case "blockArc":
                    return ShapeType.BlockArc;

                case "borderCallout1":
                    return ShapeType.BorderCallout1;

                case "borderCallout2":
                    return ShapeType.BorderCallout2;

                case "borderCallout3":
                    return ShapeType.BorderCallout3;

                case "bracePair":
                    return ShapeType.BracePair;

                case "bracketPair":
                    return ShapeType.BracketPair;

                case "callout1":
                    return ShapeType.Callout1;

                case "callout2":
                    return ShapeType.Callout2;

                case "callout3":
                    return ShapeType.Callout3;

                case "can":
                    return ShapeType.Can;

                case "chartPlus":
                    return ShapeType.ChartPlus;

                case "chartStar":
                    return ShapeType.ChartStar;

                case "chartX":
                    return ShapeType.ChartX;

                case "chevron":
                    return ShapeType.Chevron;

                case "circularArrow":
                    return ShapeType.CircularArrow;

                case "cloud":
                    return ShapeType.Cloud;

                case "cloudCallout":
                    return ShapeType.CloudCallout;

                case "corner":
                    return ShapeType.Corner;

                case "cornerTabs":
                    return ShapeType.CornerTabs;

                case "cube":
                    return ShapeType.Cube;

                case "curvedConnector2":
                    return ShapeType.CurvedConnector2;

                case "curvedConnector3":
                    return ShapeType.CurvedConnector3;

                case "curvedConnector4":
                    return ShapeType.CurvedConnector4;

                case "curvedConnector5":
                    return ShapeType.CurvedConnector5;

                case "curvedDownArrow":
                    return ShapeType.CurvedDownArrow;

                case "curvedLeftArrow":
                    return ShapeType.CurvedLeftArrow;

                case "curvedRightArrow":
                    return ShapeType.CurvedRightArrow;

                case "curvedUpArrow":
                    return ShapeType.CurvedUpArrow;

                case "decagon":
                    return ShapeType.Decagon;

                case "diagStripe":
                    return ShapeType.DiagStripe;

                case "diamond":
                    return ShapeType.Diamond;

                case "dodecagon":
                    return ShapeType.Dodecagon;

                case "donut":
                    return ShapeType.Donut;

                case "doubleWave":
                    return ShapeType.DoubleWave;

                case "downArrow":
                    return ShapeType.DownArrow;

                case "downArrowCallout":
                    return ShapeType.DownArrowCallout;

                case "ellipse":
                    return ShapeType.Ellipse;

                case "ellipseRibbon":
                    return ShapeType.EllipseRibbon;

                case "ellipseRibbon2":
                    return ShapeType.EllipseRibbon2;

                case "flowChartAlternateProcess":
                    return ShapeType.FlowChartAlternateProcess;

                case "flowChartCollate":
                    return ShapeType.FlowChartCollate;

                case "flowChartConnector":
                    return ShapeType.FlowChartConnector;

                case "flowChartDecision":
                    return ShapeType.FlowChartDecision;

                case "flowChartDelay":
                    return ShapeType.FlowChartDelay;

                case "flowChartDisplay":
                    return ShapeType.FlowChartDisplay;

                case "flowChartDocument":
                    return ShapeType.FlowChartDocument;

                case "flowChartExtract":
                    return ShapeType.FlowChartExtract;

                case "flowChartInputOutput":
                    return ShapeType.FlowChartInputOutput;

                case "flowChartInternalStorage":
                    return ShapeType.FlowChartInternalStorage;

                case "flowChartMagneticDisk":
                    return ShapeType.FlowChartMagneticDisk;

                case "flowChartMagneticDrum":
                    return ShapeType.FlowChartMagneticDrum;

                case "flowChartMagneticTape":
                    return ShapeType.FlowChartMagneticTape;

                case "flowChartManualInput":
                    return ShapeType.FlowChartManualInput;

                case "flowChartManualOperation":
                    return ShapeType.FlowChartManualOperation;

                case "flowChartMerge":
                    return ShapeType.FlowChartMerge;

                case "flowChartMultidocument":
                    return ShapeType.FlowChartMultidocument;

                case "flowChartOffConnector":
                    return ShapeType.FlowChartOffConnector;

                case "flowChartOffPageConnector":
                    return ShapeType.FlowChartOffPageConnector;

                case "flowChartOnlineStorage":
                    return ShapeType.FlowChartOnlineStorage;

                case "flowChartOr":
                    return ShapeType.FlowChartOr;

                case "flowChartPredefinedProcess":
                    return ShapeType.FlowChartPreDefinedProcess;

                case "flowChartPreparation":
                    return ShapeType.FlowChartPreparation;

                case "flowChartPresentation":
                    return ShapeType.FlowChartPresentation;

                case "flowChartProcess":
                    return ShapeType.FlowChartProcess;

                case "flowChartPunchedCard":
                    return ShapeType.FlowChartPunchedCard;

                case "flowChartPunchedTape":
                    return ShapeType.FlowChartPunchedTape;

                case "flowChartSort":
                    return ShapeType.FlowChartSort;

                case "flowChartSummingJunction":
                    return ShapeType.FlowChartSummingJunction;

                case "flowChartTerminator":
                    return ShapeType.FlowChartTerminator;

                case "foldedCorner":
                    return ShapeType.FoldedCorner;

                case "frame":
                    return ShapeType.Frame;

                case "funnel":
                    return ShapeType.Funnel;

                case "gear6":
                    return ShapeType.Gear6;

                case "gear9":
                    return ShapeType.Gear9;

                case "halfFrame":
                    return ShapeType.HalfFrame;

                case "heart":
                    return ShapeType.Heart;

                case "heptagon":
                    return ShapeType.Heptagon;

                case "hexagon":
                    return ShapeType.Hexagon;

                case "homePlate":
                    return ShapeType.HomePlate;

                case "horizontalScroll":
                    return ShapeType.HorizontalScroll;

                case "irregularSeal1":
                    return ShapeType.IrregularSeal1;

                case "irregularSeal2":
                    return ShapeType.IrregularSeal2;

                case "leftArrow":
                    return ShapeType.LeftArrow;

                case "leftArrowCallout":
                    return ShapeType.LeftArrowCallout;

                case "leftBrace":
                    return ShapeType.LeftBrace;

                case "leftBracket":
                    return ShapeType.LeftBracket;

                case "leftCircularArrow":
                    return ShapeType.LeftCircularArrow;

                case "leftRightArrow":
                    return ShapeType.LeftRightArrow;

                case "leftRightArrowCallout":
                    return ShapeType.LeftRightArrowCallout;

                case "leftRightCircularArrow":
                    return ShapeType.LeftRightCircularArrow;

                case "leftRightRibbon":
                    return ShapeType.LeftRightRibbon;

                case "leftRightUpArrow":
                    return ShapeType.LeftRightUpArrow;

                case "leftUpArrow":
                    return ShapeType.LeftUpArrow;

                case "lightningBolt":
                    return ShapeType.LightningBolt;

                case "line":
                    return ShapeType.Line;

                case "lineInv":
                    return ShapeType.LineInv;

                case "mathDivide":
                    return ShapeType.MathDivide;

                case "mathEqual":
                    return ShapeType.MathEqual;

                case "mathMinus":
                    return ShapeType.MathMinus;

                case "mathMultiply":
                    return ShapeType.MathMultiply;

                case "mathNotEqual":
                    return ShapeType.MathNotEqual;

                case "mathPlus":
                    return ShapeType.MathPlus;

                case "moon":
                    return ShapeType.Moon;

                case "nonIsoscelesTrapezoid":
                    return ShapeType.NonIsoscelesTrapezoid;

                case "noSmoking":
                    return ShapeType.NoSmoking;

                case "notchedRightArrow":
                    return ShapeType.NotchedRightArrow;

                case "octagon":
                    return ShapeType.Octagon;

                case "parallelogram":
                    return ShapeType.Parallelogram;

                case "pentagon":
                    return ShapeType.Pentagon;

                case "pie":
                    return ShapeType.Pie;

                case "pieWedge":
                    return ShapeType.PieWedge;

                case "plaque":
                    return ShapeType.Plaque;

                case "plaqueTabs":
                    return ShapeType.PlaqueTabs;

                case "plus":
                    return ShapeType.Plus;

                case "quadArrow":
                    return ShapeType.QuadArrow;

                case "quadArrowCallout":
                    return ShapeType.QuadArrowCallout;

                case "rect":
                    return ShapeType.Rect;

                case "ribbon":
                    return ShapeType.Ribbon;

                case "ribbon2":
                    return ShapeType.Ribbon2;

                case "rightArrow":
                    return ShapeType.RightArrow;

                case "rightArrowCallout":
                    return ShapeType.RightArrowCallout;

                case "rightBrace":
                    return ShapeType.RightBrace;

                case "rightBracket":
                    return ShapeType.RightBracket;

                case "round1Rect":
                    return ShapeType.Round1Rect;

                case "round2DiagRect":
                    return ShapeType.Round2DiagRect;

                case "round2SameRect":
                    return ShapeType.Round2SameRect;

                case "roundRect":
                    return ShapeType.RoundRect;

                case "rtTriangle":
                    return ShapeType.RTTriangle;

                case "smileyFace":
                    return ShapeType.SmileyFace;

                case "snip1Rect":
                    return ShapeType.Snip1Rect;

                case "snip2DiagRect":
                    return ShapeType.Snip2DiagRect;

                case "snip2SameRect":
                    return ShapeType.Snip2SameRect;

                case "snipRoundRect":
                    return ShapeType.SnipRoundRect;

                case "star10":
                    return ShapeType.Star10;

                case "star12":
                    return ShapeType.Star12;

                case "star16":
                    return ShapeType.Star16;

                case "star24":
                    return ShapeType.Star24;

                case "star32":
                    return ShapeType.Star32;

                case "star4":
                    return ShapeType.Star4;

                case "star5":
                    return ShapeType.Star5;

                case "star6":
                    return ShapeType.Star6;

                case "star7":
                    return ShapeType.Star7;

                case "star8":
                    return ShapeType.Star8;

                case "straightConnector1":
                    return ShapeType.StraightConnector1;

                case "stripedRightArrow":
                    return ShapeType.StripedRightArrow;

                case "sun":
                    return ShapeType.Sun;

                case "swooshArrow":
                    return ShapeType.SwooshArrow;

                case "teardrop":
                    return ShapeType.Teardrop;

                case "trapezoid":
                    return ShapeType.Trapezoid;

                case "triangle":
                    return ShapeType.Triangle;

                case "upArrow":
                    return ShapeType.UpArrow;

                case "upArrowCallout":
                    return ShapeType.UpArrowCallout;

                case "upDownArrow":
                    return ShapeType.UpDownArrow;

                case "upDownArrowCallout":
                    return ShapeType.UpDownArrowCallout;

                case "uturnArrow":
                    return ShapeType.UTurnArrow;

                case "verticalScroll":
                    return ShapeType.VerticalScroll;

                case "wave":
                    return ShapeType.Wave;

                case "wedgeEllipseCallout":
                    return ShapeType.WedgeEllipseCallout;

                case "wedgeRectCallout":
                    return ShapeType.WedgeRectCallout;

                case "wedgeRoundRectCallout":
                    return ShapeType.WedgeRoundRectCallout;

                // A keyword with no case here throws. So a shape added to FromShapeType but not
                // here could be written but not read back.
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reverse of ToShapeType, with the same irregular name pairs, such as ActionButtonPrevious
        /// writing "actionButtonBackPrevious". Any ShapeType member without a case reaches the
        /// default branch and throws. Supporting a new shape therefore needs matching cases in both
        /// switches.
        /// </summary>
        public static string FromShapeType(ShapeType value)
        {
            switch (value)
            {
                case ShapeType.AccentBorderCallout1:
                    return "accentBorderCallout1";

                case ShapeType.AccentBorderCallout2:
                    return "accentBorderCallout2";

                case ShapeType.AccentBorderCallout3:
                    return "accentBorderCallout3";

                case ShapeType.AccentCallout1:
                    return "accentCallout1";

                case ShapeType.AccentCallout2:
                    return "accentCallout2";

                case ShapeType.AccentCallout3:
                    return "accentCallout3";

                case ShapeType.ActionButtonPrevious:
                    return "actionButtonBackPrevious";

                case ShapeType.ActionButtonBeginning:
                    return "actionButtonBeginning";

                case ShapeType.ActionButtonBlank:
                    return "actionButtonBlank";

                case ShapeType.ActionButtonDocument:
                    return "actionButtonDocument";

                case ShapeType.ActionButtonEnd:
                    return "actionButtonEnd";

                case ShapeType.ActionButtonNext:
                    return "actionButtonForwardNext";

                case ShapeType.ActionButtonHelp:
                    return "actionButtonHelp";

                case ShapeType.ActionButtonHome:
                    return "actionButtonHome";

                case ShapeType.ActionButtonInformation:
                    return "actionButtonInformation";

                case ShapeType.ActionButtonReturn:
                    return "actionButtonReturn";

                case ShapeType.ActionButtonMovie:
                    return "actionButtonMovie";

                case ShapeType.ActionButtonSound:
                    return "actionButtonSound";

                case ShapeType.Arc:
                    return "arc";

                case ShapeType.BentArrow:
                    return "bentArrow";

                case ShapeType.BentConnector2:
                    return "bentConnector2";

                case ShapeType.BentConnector3:
                    return "bentConnector3";

                case ShapeType.BentConnector4:
                    return "bentConnector4";

                case ShapeType.BentConnector5:
                    return "bentConnector5";

                case ShapeType.BentUpArrow:
                    return "bentUpArrow";

                case ShapeType.Bevel:
                    return "bevel";

                case ShapeType.BlockArc:
                    return "blockArc";

                case ShapeType.BorderCallout1:
                    return "borderCallout1";

                case ShapeType.BorderCallout2:
                    return "borderCallout2";

                case ShapeType.BorderCallout3:
                    return "borderCallout3";

                case ShapeType.BracePair:
                    return "bracePair";

                case ShapeType.BracketPair:
                    return "bracketPair";

                case ShapeType.Callout1:
                    return "callout1";

                case ShapeType.Callout2:
                    return "callout2";

                case ShapeType.Callout3:
                    return "callout3";

                case ShapeType.Can:
                    return "can";

                case ShapeType.ChartPlus:
                    return "chartPlus";

                case ShapeType.ChartStar:
                    return "chartStar";

                case ShapeType.ChartX:
                    return "chartX";

                case ShapeType.Chevron:
                    return "chevron";

                case ShapeType.CircularArrow:
                    return "circularArrow";

                case ShapeType.Cloud:
                    return "cloud";

                case ShapeType.CloudCallout:
                    return "cloudCallout";

                case ShapeType.Corner:
                    return "corner";

                case ShapeType.CornerTabs:
                    return "cornerTabs";

                case ShapeType.Cube:
                    return "cube";

                case ShapeType.CurvedConnector2:
                    return "curvedConnector2";

                case ShapeType.CurvedConnector3:
                    return "curvedConnector3";

                case ShapeType.CurvedConnector4:
                    return "curvedConnector4";

                case ShapeType.CurvedConnector5:
                    return "curvedConnector5";

                case ShapeType.CurvedDownArrow:
                    return "curvedDownArrow";

                case ShapeType.CurvedLeftArrow:
                    return "curvedLeftArrow";

                case ShapeType.CurvedRightArrow:
                    return "curvedRightArrow";

                case ShapeType.CurvedUpArrow:
                    return "curvedUpArrow";

                case ShapeType.Decagon:
                    return "decagon";

                case ShapeType.DiagStripe:
                    return "diagStripe";

                case ShapeType.Diamond:
                    return "diamond";

                case ShapeType.Dodecagon:
                    return "dodecagon";

                case ShapeType.Donut:
                    return "donut";

                case ShapeType.DoubleWave:
                    return "doubleWave";

                case ShapeType.DownArrow:
                    return "downArrow";

                case ShapeType.DownArrowCallout:
                    return "downArrowCallout";

                case ShapeType.Ellipse:
                    return "ellipse";

                case ShapeType.EllipseRibbon:
                    return "ellipseRibbon";

                case ShapeType.EllipseRibbon2:
                    return "ellipseRibbon2";

                case ShapeType.FlowChartAlternateProcess:
                    return "flowChartAlternateProcess";

                case ShapeType.FlowChartCollate:
                    return "flowChartCollate";

                case ShapeType.FlowChartConnector:
                    return "flowChartConnector";

                case ShapeType.FlowChartDecision:
                    return "flowChartDecision";

                case ShapeType.FlowChartDelay:
                    return "flowChartDelay";

                case ShapeType.FlowChartDisplay:
                    return "flowChartDisplay";

                case ShapeType.FlowChartDocument:
                    return "flowChartDocument";

                case ShapeType.FlowChartExtract:
                    return "flowChartExtract";

                case ShapeType.FlowChartInputOutput:
                    return "flowChartInputOutput";

                case ShapeType.FlowChartInternalStorage:
                    return "flowChartInternalStorage";

                case ShapeType.FlowChartMagneticDisk:
                    return "flowChartMagneticDisk";

                case ShapeType.FlowChartMagneticDrum:
                    return "flowChartMagneticDrum";

                case ShapeType.FlowChartMagneticTape:
                    return "flowChartMagneticTape";

                case ShapeType.FlowChartManualInput:
                    return "flowChartManualInput";

                case ShapeType.FlowChartManualOperation:
                    return "flowChartManualOperation";

                case ShapeType.FlowChartMerge:
                    return "flowChartMerge";

                case ShapeType.FlowChartMultidocument:
                    return "flowChartMultidocument";

                case ShapeType.FlowChartOffConnector:
                    return "flowChartOffConnector";

                case ShapeType.FlowChartOffPageConnector:
                    return "flowChartOffPageConnector";

                case ShapeType.FlowChartOnlineStorage:
                    return "flowChartOnlineStorage";

                case ShapeType.FlowChartOr:
                    return "flowChartOr";

                case ShapeType.FlowChartPreDefinedProcess:
                    return "flowChartPredefinedProcess";

                case ShapeType.FlowChartPreparation:
                    return "flowChartPreparation";

                case ShapeType.FlowChartPresentation:
                    return "flowChartPresentation";

                case ShapeType.FlowChartProcess:
                    return "flowChartProcess";

                case ShapeType.FlowChartPunchedCard:
                    return "flowChartPunchedCard";

                case ShapeType.FlowChartPunchedTape:
                    return "flowChartPunchedTape";

                case ShapeType.FlowChartSort:
                    return "flowChartSort";

                case ShapeType.FlowChartSummingJunction:
                    return "flowChartSummingJunction";

                case ShapeType.FlowChartTerminator:
                    return "flowChartTerminator";

                case ShapeType.FoldedCorner:
                    return "foldedCorner";

                case ShapeType.Frame:
                    return "frame";

                case ShapeType.Funnel:
                    return "funnel";

                case ShapeType.Gear6:
                    return "gear6";

                case ShapeType.Gear9:
                    return "gear9";

                case ShapeType.HalfFrame:
                    return "halfFrame";

                case ShapeType.Heart:
                    return "heart";

                case ShapeType.Heptagon:
                    return "heptagon";

                case ShapeType.Hexagon:
                    return "hexagon";

                case ShapeType.HomePlate:
                    return "homePlate";

                case ShapeType.HorizontalScroll:
                    return "horizontalScroll";

                case ShapeType.IrregularSeal1:
                    return "irregularSeal1";

                case ShapeType.IrregularSeal2:
                    return "irregularSeal2";

                case ShapeType.LeftArrow:
                    return "leftArrow";

                case ShapeType.LeftArrowCallout:
                    return "leftArrowCallout";

                case ShapeType.LeftBrace:
                    return "leftBrace";

                case ShapeType.LeftBracket:
                    return "leftBracket";

                case ShapeType.LeftCircularArrow:
                    return "leftCircularArrow";

                case ShapeType.LeftRightArrow:
                    return "leftRightArrow";

                case ShapeType.LeftRightArrowCallout:
                    return "leftRightArrowCallout";

                case ShapeType.LeftRightCircularArrow:
                    return "leftRightCircularArrow";

                case ShapeType.LeftRightRibbon:
                    return "leftRightRibbon";

                case ShapeType.LeftRightUpArrow:
                    return "leftRightUpArrow";

                case ShapeType.LeftUpArrow:
                    return "leftUpArrow";

                case ShapeType.LightningBolt:
                    return "lightningBolt";

                case ShapeType.Line:
                    return "line";

                case ShapeType.LineInv:
                    return "lineInv";

                case ShapeType.MathDivide:
                    return "mathDivide";

                case ShapeType.MathEqual:
                    return "mathEqual";

                case ShapeType.MathMinus:
                    return "mathMinus";

                case ShapeType.MathMultiply:
                    return "mathMultiply";

                case ShapeType.MathNotEqual:
                    return "mathNotEqual";

                case ShapeType.MathPlus:
                    return "mathPlus";

                case ShapeType.Moon:
                    return "moon";

                case ShapeType.NonIsoscelesTrapezoid:
                    return "nonIsoscelesTrapezoid";

                case ShapeType.NoSmoking:
                    return "noSmoking";

                case ShapeType.NotchedRightArrow:
                    return "notchedRightArrow";

                case ShapeType.Octagon:
                    return "octagon";

                case ShapeType.Parallelogram:
                    return "parallelogram";

                case ShapeType.Pentagon:
                    return "pentagon";

                case ShapeType.Pie:
                    return "pie";

                case ShapeType.PieWedge:
                    return "pieWedge";

                case ShapeType.Plaque:
                    return "plaque";

                case ShapeType.PlaqueTabs:
                    return "plaqueTabs";

                case ShapeType.Plus:
                    return "plus";

                case ShapeType.QuadArrow:
                    return "quadArrow";

                case ShapeType.QuadArrowCallout:
                    return "quadArrowCallout";

                case ShapeType.Rect:
                    return "rect";

                case ShapeType.Ribbon:
                    return "ribbon";

                case ShapeType.Ribbon2:
                    return "ribbon2";

                case ShapeType.RightArrow:
                    return "rightArrow";

                case ShapeType.RightArrowCallout:
                    return "rightArrowCallout";

                case ShapeType.RightBrace:
                    return "rightBrace";

                case ShapeType.RightBracket:
                    return "rightBracket";

                case ShapeType.Round1Rect:
                    return "round1Rect";

                case ShapeType.Round2DiagRect:
                    return "round2DiagRect";

                case ShapeType.Round2SameRect:
                    return "round2SameRect";

                case ShapeType.RoundRect:
                    return "roundRect";

                case ShapeType.RTTriangle:
                    return "rtTriangle";

                case ShapeType.SmileyFace:
                    return "smileyFace";

                case ShapeType.Snip1Rect:
                    return "snip1Rect";

                case ShapeType.Snip2DiagRect:
                    return "snip2DiagRect";

                case ShapeType.Snip2SameRect:
                    return "snip2SameRect";

                case ShapeType.SnipRoundRect:
                    return "snipRoundRect";

                case ShapeType.Star10:
                    return "star10";

                case ShapeType.Star12:
                    return "star12";

                case ShapeType.Star16:
                    return "star16";

                case ShapeType.Star24:
                    return "star24";

                case ShapeType.Star32:
                    return "star32";

                case ShapeType.Star4:
                    return "star4";

                case ShapeType.Star5:
                    return "star5";

                case ShapeType.Star6:
                    return "star6";

                case ShapeType.Star7:
                    return "star7";

                case ShapeType.Star8:
                    return "star8";

                case ShapeType.StraightConnector1:
                    return "straightConnector1";

                case ShapeType.StripedRightArrow:
                    return "stripedRightArrow";

                case ShapeType.Sun:
                    return "sun";

                case ShapeType.SwooshArrow:
                    return "swooshArrow";

                case ShapeType.Teardrop:
                    return "teardrop";

                case ShapeType.Trapezoid:
                    return "trapezoid";

                case ShapeType.Triangle:
                    return "triangle";

                case ShapeType.UpArrow:
                    return "upArrow";

                case ShapeType.UpArrowCallout:
                    return "upArrowCallout";

                case ShapeType.UpDownArrow:
                    return "upDownArrow";

                case ShapeType.UpDownArrowCallout:
                    return "upDownArrowCallout";

                case ShapeType.UTurnArrow:
                    return "uturnArrow";

                case ShapeType.VerticalScroll:
                    return "verticalScroll";

                case ShapeType.Wave:
                    return "wave";

                case ShapeType.WedgeEllipseCallout:
                    return "wedgeEllipseCallout";

                case ShapeType.WedgeRectCallout:
                    return "wedgeRectCallout";

                case ShapeType.WedgeRoundRectCallout:
                    return "wedgeRoundRectCallout";

                // The message carries ShapeType's full name and the member's ToString. For an
                // undefined numeric value that ToString is the number itself.
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// DrawingML angles are integers in sixty-thousandths of a degree. So "5400000" gives 90.0,
        /// "-2700000" gives -45.0, and "30000" gives 0.5. The text must be an integer that
        /// int.Parse accepts under the current culture; "90.5" throws FormatException.
        /// </summary>
        public static double ToRotation(string value)
        {
            return int.Parse(value) / 60000.0;
        }

        /// <summary>
        /// Inverse of ToRotation: it scales degrees by 60000, rounds halves to even, and formats as
        /// an integer. For example, 45.5 becomes "2730000". The int cast only gives a meaningful
        /// result within about ±35,791 degrees.
        /// </summary>
        public static string FromRotation(double value)
        {
            return ((int)Math.Round(value * 60000.0)).ToString();
        }

        /// <summary>
        /// Maps the short anchor codes "b", "ctr", "dist", "just" and "t" to the five
        /// VerticalAlignment members. FromVerticalAlignment returns the same code for each member.
        /// Matching is exact, so "T" or "center" throws NotSupportedException.
        /// </summary>
        public static VerticalAlignment ToVerticalAlignment(string value)
        {
            switch (value)
            {
                case "b":
                    return VerticalAlignment.Bottom;

                case "ctr":
                    return VerticalAlignment.Center;

                case "dist":
                    return VerticalAlignment.Distributed;

                case "just":
                    return VerticalAlignment.Justified;

                case "t":
                    return VerticalAlignment.Top;

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToVerticalAlignment over its five members. Any other value throws with the
        /// enum's full type name.
        /// </summary>
        public static string FromVerticalAlignment(VerticalAlignment value)
        {
            switch (value)
            {
                case VerticalAlignment.Bottom:
                    return "b";

                case VerticalAlignment.Center:
                    return "ctr";

                case VerticalAlignment.Distributed:
                    return "dist";

                case VerticalAlignment.Justified:
                    return "just";

                case VerticalAlignment.Top:
                    return "t";

                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// The overload every throw site in this class uses. T is inferred from the argument, so a
        /// string argument gives T = string and the message names System.String. An enum argument
        /// gives the enum's full name, and its ToString gives the member name, or the number for
        /// undefined values. The NotSupported&lt;T&gt;(string) overload cannot infer T from a
        /// single string argument, so calls without an explicit type argument always resolve here.
        /// </summary>
        private static NotSupportedException NotSupported<T>(T value)
        {
            return NotSupported(typeof(T).FullName, value.ToString());
        }

        /// <summary>
        /// Lets a caller name the value's type explicitly while passing the value as text. For
        /// example, NotSupported&lt;ShapeType&gt;("foo") produces a message naming ShapeType's full
        /// name and "foo".
        /// </summary>
        private static NotSupportedException NotSupported<T>(string value)
        {
            return NotSupported(typeof(T).FullName, value);
        }

        /// <summary>
        /// Builds, but does not throw, the exception. Callers write "throw NotSupported(...)", so
        /// the compiler sees that each default branch ends without needing a return value. The
        /// message embeds the type name and the value in parentheses, giving text of the form "The
        /// specified System.String value (xyz) is not supported by" followed by the library name.
        /// </summary>
        private static NotSupportedException NotSupported(string valueType, string value)
        {
            var message = string.Concat("The specified ",
                                        valueType,
                                        " value (",
                                        value,
                                        ") is not supported by RalsaLin.Office.Document.");

            // The exception carries only the message and no inner exception. The
            // KeyNotFoundException caught in the color lookups is therefore not attached to it.
            return new NotSupportedException(message);
        }
    }
}
