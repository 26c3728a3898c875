/*
 * Enumerates named colours. Each member carries one or more XEnum token strings and one
 * ColorDescription holding a display name, a 32-bit value and a ColorDataType. The members form
 * four consecutive blocks: three RgbHex entries (0–2), Preset colours (3–140), Scheme slots
 * (141–157) and System colours (158–187). Only the System block sets SystemName. The data lives
 * only in attributes, so it can be read only by reflecting over the enum's fields. Several members
 * have more than one token, and several share a value, so neither tokens nor values map one-to-one
 * onto members.
 */
using System.Reflection;
using RalsaLin.Xml;

namespace RalsaLin.DrawingML
{
    [Obfuscation()]
    internal enum ColorDataName
    {
        /// <summary>
        /// None, Custom and Transparent all carry 0x00000000 and the RgbHex type, so they differ
        /// only in token and display name. A lookup by attached value alone cannot tell them apart.
        /// They are also the only members whose value has 00 rather than FF as its top byte.
        /// </summary>
        [XEnum("none")]
        [ColorDescription("Empty", 0x00000000, ColorDataType.RgbHex)]
        None = 0,
        [XEnum("custom")]
        [ColorDescription("Custom", 0x00000000, ColorDataType.RgbHex)]
        Custom = 1,
        [XEnum("transparent")]
        [ColorDescription("Transparent", 0x00000000, ColorDataType.RgbHex)]
        Transparent = 2,
        /// <summary>
        /// The Preset block starts here at 3 and runs through YellowGreen at 140. Each entry has
        /// exactly one ColorDescription: its first argument is the display name with spaces between
        /// words, and its type is ColorDataType.Preset.
        /// </summary>
        [XEnum("aliceBlue")]
        [ColorDescription("Alice Blue", 0xFFF0F8FF, ColorDataType.Preset)]
        AliceBlue = 3,
        [XEnum("antiqueWhite")]
        [ColorDescription("Antique White", 0xFFFAEBD7, ColorDataType.Preset)]
        AntiqueWhite = 4,
        /// <summary>
        /// Two XEnum attributes map both "aqua" and "cyan" to this single member, and Magenta does
        /// the same with "fuchsia". Reflection does not guarantee the order in which one member's
        /// custom attributes are returned. Code that picks one token from several should not assume
        /// the first attribute written here comes back first.
        /// </summary>
        [XEnum("aqua")]
        [XEnum("cyan")]
        [ColorDescription("Aqua", 0xFF00FFFF, ColorDataType.Preset)]
        Aqua = 5,
        [XEnum("aquamarine")]
        [ColorDescription("Aquamarine", 0xFF7FFFD4, ColorDataType.Preset)]
        Aquamarine = 6,
        [XEnum("azure")]
        [ColorDescription("Azure", 0xFFF0FFFF, ColorDataType.Preset)]
        Azure = 7,
        [XEnum("beige")]
        [ColorDescription("Beige", 0xFFF5F5DC, ColorDataType.Preset)]
        Beige = 8,
        [XEnum("bisque")]
        [ColorDescription("Bisque", 0xFFFFE4C4, ColorDataType.Preset)]
        Bisque = 9,
        /// <summary>
        /// Black's value 0xFF000000 is shared by ThemeDark1 and ThemeText1, and by System entries
        /// such as SystemBackground and SystemButtonText. Turning a value back into a member
        /// therefore needs a rule for which of these wins.
        /// </summary>
        [XEnum("black")]
        [ColorDescription("Black", 0xFF000000, ColorDataType.Preset)]
        Black = 10,
        [XEnum("blanchedAlmond")]
        [ColorDescription("Blanched Almond", 0xFFFFEBCD, ColorDataType.Preset)]
        BlanchedAlmond = 11,
        [XEnum("blue")]
        [ColorDescription("Blue", 0xFF0000FF, ColorDataType.Preset)]
        Blue = 12,
        [XEnum("blueViolet")]
        [ColorDescription("Blue Violet", 0xFF8A2BE2, ColorDataType.Preset)]
        BlueViolet = 13,
        [XEnum("brown")]
        [ColorDescription("Brown", 0xFFA52A2A, ColorDataType.Preset)]
        Brown = 14,
        [XEnum("burlyWood")]
        [ColorDescription("Burly Wood", 0xFFDEB887, ColorDataType.Preset)]
        BurlyWood = 15,
        [XEnum("cadetBlue")]
        [ColorDescription("Cadet Blue", 0xFF5F9EA0, ColorDataType.Preset)]
        CadetBlue = 16,
        [XEnum("chartreuse")]
        [ColorDescription("Chartreuse", 0xFF7FFF00, ColorDataType.Preset)]
        Chartreuse = 17,
        [XEnum("chocolate")]
        [ColorDescription("Chocolate", 0xFFD2691E, ColorDataType.Preset)]
        Chocolate = 18,
        [XEnum("coral")]
        [ColorDescription("Coral", 0xFFFF7F50, ColorDataType.Preset)]
        Coral = 19,
        [XEnum("cornflowerBlue")]
        [ColorDescription("Cornflower Blue", 0xFF6495ED, ColorDataType.Preset)]
        CornflowerBlue = 20,
        [XEnum("cornsilk")]
        [ColorDescription("Cornsilk", 0xFFFFF8DC, ColorDataType.Preset)]
        Cornsilk = 21,
        [XEnum("crimson")]
        [ColorDescription("Crimson", 0xFFDC143C, ColorDataType.Preset)]
        Crimson = 22,
        /// <summary>
        /// Every dark variant from DarkBlue (23) to DarkViolet (39) adds a short "dk" token beside
        /// the full "dark" one, so "darkBlue" and "dkBlue" both name 23. The light block (64–76)
        /// does the same with "lt", and the medium block (82–90) with "med".
        /// </summary>
        [XEnum("darkBlue")]
        [XEnum("dkBlue")]
        [ColorDescription("Dark Blue", 0xFF00008B, ColorDataType.Preset)]
        DarkBlue = 23,
        [XEnum("darkCyan")]
        [XEnum("dkCyan")]
        [ColorDescription("Dark Cyan", 0xFF008B8B, ColorDataType.Preset)]
        DarkCyan = 24,
        [XEnum("darkGoldenrod")]
        [XEnum("dkGoldenrod")]
        [ColorDescription("Dark Goldenrod", 0xFFB8860B, ColorDataType.Preset)]
        DarkGoldenrod = 25,
        /// <summary>
        /// Gray names accept both spellings and the short prefix, which gives four tokens here:
        /// "darkGray", "darkGrey", "dkGray" and "dkGrey". DarkSlateGray, LightGray and
        /// LightSlateGray follow the same pattern. DimGray, Gray and SlateGray have only the
        /// gray/grey pair.
        /// </summary>
        [XEnum("darkGray")]
        [XEnum("darkGrey")]
        [XEnum("dkGray")]
        [XEnum("dkGrey")]
        [ColorDescription("Dark Gray", 0xFFA9A9A9, ColorDataType.Preset)]
        DarkGray = 26,
        [XEnum("darkGreen")]
        [XEnum("dkGreen")]
        [ColorDescription("Dark Green", 0xFF006400, ColorDataType.Preset)]
        DarkGreen = 27,
        [XEnum("darkKhaki")]
        [XEnum("dkKhaki")]
        [ColorDescription("Dark Khaki", 0xFFBDB76B, ColorDataType.Preset)]
        DarkKhaki = 28,
        [XEnum("darkMagenta")]
        [XEnum("dkMagenta")]
        [ColorDescription("Dark Magenta", 0xFF8B008B, ColorDataType.Preset)]
        DarkMagenta = 29,
        [XEnum("darkOliveGreen")]
        [XEnum("dkOliveGreen")]
        [ColorDescription("Dark Olive Green", 0xFF556B2F, ColorDataType.Preset)]
        DarkOliveGreen = 30,
        [XEnum("darkOrange")]
        [XEnum("dkOrange")]
        [ColorDescription("Dark Orange", 0xFFFF8C00, ColorDataType.Preset)]
        DarkOrange = 31,
        [XEnum("darkOrchid")]
        [XEnum("dkOrchid")]
        [ColorDescription("Dark Orchid", 0xFF9932CC, ColorDataType.Preset)]
        DarkOrchid = 32,
        [XEnum("darkRed")]
        [XEnum("dkRed")]
        [ColorDescription("Dark Red", 0xFF8B0000, ColorDataType.Preset)]
        DarkRed = 33,
        [XEnum("darkSalmon")]
        [XEnum("dkSalmon")]
        [ColorDescription("Dark Salmon", 0xFFE9967A, ColorDataType.Preset)]
        DarkSalmon = 34,
        [XEnum("darkSeaGreen")]
        [XEnum("dkSeaGreen")]
        [ColorDescription("Dark Sea Green", 0xFF8FBC8F, ColorDataType.Preset)]
        DarkSeaGreen = 35,
        [XEnum("darkSlateBlue")]
        [XEnum("dkSlateBlue")]
        [ColorDescription("Dark Slate Blue", 0xFF483D8B, ColorDataType.Preset)]
        DarkSlateBlue = 36,
        [XEnum("darkSlateGray")]
        [XEnum("darkSlateGrey")]
        [XEnum("dkSlateGray")]
        [XEnum("dkSlateGrey")]
        [ColorDescription("Dark Slate Gray", 0xFF2F4F4F, ColorDataType.Preset)]
        DarkSlateGray = 37,
        [XEnum("darkTurquoise")]
        [XEnum("dkTurquoise")]
        [ColorDescription("Dark Turquoise", 0xFF00CED1, ColorDataType.Preset)]
        DarkTurquoise = 38,
        [XEnum("darkViolet")]
        [XEnum("dkViolet")]
        [ColorDescription("Dark Violet", 0xFF9400D3, ColorDataType.Preset)]
        DarkViolet = 39,
        /// <summary>
        /// Names with other prefixes, such as deep, dim, pale or medium-free forms like
        /// midnightBlue, get no abbreviated token. Only the exact full token maps to them.
        /// </summary>
        [XEnum("deepPink")]
        [ColorDescription("Deep Pink", 0xFFFF1493, ColorDataType.Preset)]
        DeepPink = 40,
        [XEnum("deepSkyBlue")]
        [ColorDescription("Deep Sky Blue", 0xFF00BFFF, ColorDataType.Preset)]
        DeepSkyBlue = 41,
        [XEnum("dimGray")]
        [XEnum("dimGrey")]
        [ColorDescription("Dim Gray", 0xFF696969, ColorDataType.Preset)]
        DimGray = 42,
        [XEnum("dodgerBlue")]
        [ColorDescription("Dodger Blue", 0xFF1E90FF, ColorDataType.Preset)]
        DodgerBlue = 43,
        /// <summary>
        /// Tokens keep exactly the casing shown. "firebrick" is all lower case, while "forestGreen"
        /// and "burlyWood" capitalise the second word even though their display names are "Forest
        /// Green" and "Burly Wood". Any case-sensitive comparison must match these exact strings.
        /// </summary>
        [XEnum("firebrick")]
        [ColorDescription("Firebrick", 0xFFB22222, ColorDataType.Preset)]
        Firebrick = 44,
        [XEnum("floralWhite")]
        [ColorDescription("Floral White", 0xFFFFFAF0, ColorDataType.Preset)]
        FloralWhite = 45,
        [XEnum("forestGreen")]
        [ColorDescription("Forest Green", 0xFF228B22, ColorDataType.Preset)]
        ForestGreen = 46,
        [XEnum("gainsboro")]
        [ColorDescription("Gainsboro", 0xFFDCDCDC, ColorDataType.Preset)]
        Gainsboro = 47,
        [XEnum("ghostWhite")]
        [ColorDescription("Ghost White", 0xFFF8F8FF, ColorDataType.Preset)]
        GhostWhite = 48,
        [XEnum("gold")]
        [ColorDescription("Gold", 0xFFFFD700, ColorDataType.Preset)]
        Gold = 49,
        [XEnum("goldenrod")]
        [ColorDescription("Goldenrod", 0xFFDAA520, ColorDataType.Preset)]
        Goldenrod = 50,
        /// <summary>
        /// Gray holds 0xFF808080, but DarkGray (26) holds 0xFFA9A9A9, whose lower three bytes (A9
        /// each) are each larger than Gray's (80 each). A comparison of attached values therefore
        /// does not follow the order the names suggest.
        /// </summary>
        [XEnum("gray")]
        [XEnum("grey")]
        [ColorDescription("Gray", 0xFF808080, ColorDataType.Preset)]
        Gray = 51,
        [XEnum("green")]
        [ColorDescription("Green", 0xFF008000, ColorDataType.Preset)]
        Green = 52,
        [XEnum("greenYellow")]
        [ColorDescription("Green Yellow", 0xFFADFF2F, ColorDataType.Preset)]
        GreenYellow = 53,
        [XEnum("honeydew")]
        [ColorDescription("Honeydew", 0xFFF0FFF0, ColorDataType.Preset)]
        Honeydew = 54,
        [XEnum("hotPink")]
        [ColorDescription("Hot Pink", 0xFFFF69B4, ColorDataType.Preset)]
        HotPink = 55,
        [XEnum("indianRed")]
        [ColorDescription("Indian Red", 0xFFCD5C5C, ColorDataType.Preset)]
        IndianRed = 56,
        [XEnum("indigo")]
        [ColorDescription("Indigo", 0xFF4B0082, ColorDataType.Preset)]
        Indigo = 57,
        [XEnum("ivory")]
        [ColorDescription("Ivory", 0xFFFFFFF0, ColorDataType.Preset)]
        Ivory = 58,
        [XEnum("khaki")]
        [ColorDescription("Khaki", 0xFFF0E68C, ColorDataType.Preset)]
        Khaki = 59,
        [XEnum("lavender")]
        [ColorDescription("Lavender", 0xFFE6E6FA, ColorDataType.Preset)]
        Lavender = 60,
        [XEnum("lavenderBlush")]
        [ColorDescription("Lavender Blush", 0xFFFFF0F5, ColorDataType.Preset)]
        LavenderBlush = 61,
        [XEnum("lawnGreen")]
        [ColorDescription("Lawn Green", 0xFF7CFC00, ColorDataType.Preset)]
        LawnGreen = 62,
        [XEnum("lemonChiffon")]
        [ColorDescription("Lemon Chiffon", 0xFFFFFACD, ColorDataType.Preset)]
        LemonChiffon = 63,
        [XEnum("lightBlue")]
        [XEnum("ltBlue")]
        [ColorDescription("Light Blue", 0xFFADD8E6, ColorDataType.Preset)]
        LightBlue = 64,
        [XEnum("lightCoral")]
        [XEnum("ltCoral")]
        [ColorDescription("Light Coral", 0xFFF08080, ColorDataType.Preset)]
        LightCoral = 65,
        [XEnum("lightCyan")]
        [XEnum("ltCyan")]
        [ColorDescription("Light Cyan", 0xFFE0FFFF, ColorDataType.Preset)]
        LightCyan = 66,
        [XEnum("lightGoldenrodYellow")]
        [XEnum("ltGoldenrodYellow")]
        [ColorDescription("Light Goldenrod Yellow", 0xFFFAFAD2, ColorDataType.Preset)]
        LightGoldenrodYellow = 67,
        /// <summary>
        /// LightGray and LightSlateGray also take four tokens each. Every token must stay unique
        /// across the whole enum: one string attached to two members would give a string-to-member
        /// lookup two answers.
        /// </summary>
        [XEnum("lightGray")]
        [XEnum("lightGrey")]
        [XEnum("ltGray")]
        [XEnum("ltGrey")]
        [ColorDescription("Light Gray", 0xFFD3D3D3, ColorDataType.Preset)]
        LightGray = 68,
        [XEnum("lightGreen")]
        [XEnum("ltGreen")]
        [ColorDescription("Light Green", 0xFF90EE90, ColorDataType.Preset)]
        LightGreen = 69,
        [XEnum("lightPink")]
        [XEnum("ltPink")]
        [ColorDescription("Light Pink", 0xFFFFB6C1, ColorDataType.Preset)]
        LightPink = 70,
        [XEnum("lightSalmon")]
        [XEnum("ltSalmon")]
        [ColorDescription("Light Salmon", 0xFFFFA07A, ColorDataType.Preset)]
        LightSalmon = 71,
        [XEnum("lightSeaGreen")]
        [XEnum("ltSeaGreen")]
        [ColorDescription("Light Sea Green", 0xFF20B2AA, ColorDataType.Preset)]
        LightSeaGreen = 72,
        [XEnum("lightSkyBlue")]
        [XEnum("ltSkyBlue")]
        [ColorDescription("Light Sky Blue", 0xFF87CEFA, ColorDataType.Preset)]
        LightSkyBlue = 73,
        [XEnum("lightSlateGray")]
        [XEnum("lightSlateGrey")]
        [XEnum("ltSlateGray")]
        [XEnum("ltSlateGrey")]
        [ColorDescription("Light Slate Gray", 0xFF778899, ColorDataType.Preset)]
        LightSlateGray = 74,
        [XEnum("lightSteelBlue")]
        [XEnum("ltSteelBlue")]
        [ColorDescription("Light Steel Blue", 0xFFB0C4DE, ColorDataType.Preset)]
        LightSteelBlue = 75,
        [XEnum("lightYellow")]
        [XEnum("ltYellow")]
        [ColorDescription("Light Yellow", 0xFFFFFFE0, ColorDataType.Preset)]
        LightYellow = 76,
        [XEnum("lime")]
        [ColorDescription("Lime", 0xFF00FF00, ColorDataType.Preset)]
        Lime = 77,
        [XEnum("limeGreen")]
        [ColorDescription("Lime Green", 0xFF32CD32, ColorDataType.Preset)]
        LimeGreen = 78,
        [XEnum("linen")]
        [ColorDescription("Linen", 0xFFFAF0E6, ColorDataType.Preset)]
        Linen = 79,
        /// <summary>
        /// "magenta" and "fuchsia" are two tokens for the one member Magenta (80), matching the
        /// "aqua"/"cyan" pair on Aqua (5). In both cases the member and display names follow the
        /// first token written.
        /// </summary>
        [XEnum("magenta")]
        [XEnum("fuchsia")]
        [ColorDescription("Magenta", 0xFFFF00FF, ColorDataType.Preset)]
        Magenta = 80,
        [XEnum("maroon")]
        [ColorDescription("Maroon", 0xFF800000, ColorDataType.Preset)]
        Maroon = 81,
        [XEnum("mediumAquamarine")]
        [XEnum("medAquamarine")]
        [ColorDescription("Medium Aquamarine", 0xFF66CDAA, ColorDataType.Preset)]
        MediumAquamarine = 82,
        [XEnum("mediumBlue")]
        [XEnum("medBlue")]
        [ColorDescription("Medium Blue", 0xFF0000CD, ColorDataType.Preset)]
        MediumBlue = 83,
        [XEnum("mediumOrchid")]
        [XEnum("medOrchid")]
        [ColorDescription("Medium Orchid", 0xFFBA55D3, ColorDataType.Preset)]
        MediumOrchid = 84,
        [XEnum("mediumPurple")]
        [XEnum("medPurple")]
        [ColorDescription("Medium Purple", 0xFF9370DB, ColorDataType.Preset)]
        MediumPurple = 85,
        [XEnum("mediumSeaGreen")]
        [XEnum("medSeaGreen")]
        [ColorDescription("Medium Sea Green", 0xFF3CB371, ColorDataType.Preset)]
        MediumSeaGreen = 86,
        [XEnum("mediumSlateBlue")]
        [XEnum("medSlateBlue")]
        [ColorDescription("Medium Slate Blue", 0xFF7B68EE, ColorDataType.Preset)]
        MediumSlateBlue = 87,
        [XEnum("mediumSpringGreen")]
        [XEnum("medSpringGreen")]
        [ColorDescription("Medium Spring Green", 0xFF00FA9A, ColorDataType.Preset)]
        MediumSpringGreen = 88,
        [XEnum("mediumTurquoise")]
        [XEnum("medTurquoise")]
        [ColorDescription("Medium Turquoise", 0xFF48D1CC, ColorDataType.Preset)]
        MediumTurquoise = 89,
        [XEnum("mediumVioletRed")]
        [XEnum("medVioletRed")]
        [ColorDescription("Medium Violet Red", 0xFFC71585, ColorDataType.Preset)]
        MediumVioletRed = 90,
        [XEnum("midnightBlue")]
        [ColorDescription("Midnight Blue", 0xFF191970, ColorDataType.Preset)]
        MidnightBlue = 91,
        [XEnum("mintCream")]
        [ColorDescription("Mint Cream", 0xFFF5FFFA, ColorDataType.Preset)]
        MintCream = 92,
        [XEnum("mistyRose")]
        [ColorDescription("Misty Rose", 0xFFFFE4E1, ColorDataType.Preset)]
        MistyRose = 93,
        [XEnum("moccasin")]
        [ColorDescription("Moccasin", 0xFFFFE4B5, ColorDataType.Preset)]
        Moccasin = 94,
        [XEnum("navajoWhite")]
        [ColorDescription("Navajo White", 0xFFFFDEAD, ColorDataType.Preset)]
        NavajoWhite = 95,
        [XEnum("navy")]
        [ColorDescription("Navy", 0xFF000080, ColorDataType.Preset)]
        Navy = 96,
        [XEnum("oldLace")]
        [ColorDescription("Old Lace", 0xFFFDF5E6, ColorDataType.Preset)]
        OldLace = 97,
        [XEnum("olive")]
        [ColorDescription("Olive", 0xFF808000, ColorDataType.Preset)]
        Olive = 98,
        [XEnum("oliveDrab")]
        [ColorDescription("Olive Drab", 0xFF6B8E23, ColorDataType.Preset)]
        OliveDrab = 99,
        [XEnum("orange")]
        [ColorDescription("Orange", 0xFFFFA500, ColorDataType.Preset)]
        Orange = 100,
        [XEnum("orangeRed")]
        [ColorDescription("Orange Red", 0xFFFF4500, ColorDataType.Preset)]
        OrangeRed = 101,
        [XEnum("orchid")]
        [ColorDescription("Orchid", 0xFFDA70D6, ColorDataType.Preset)]
        Orchid = 102,
        [XEnum("paleGoldenrod")]
        [ColorDescription("Pale Goldenrod", 0xFFEEE8AA, ColorDataType.Preset)]
        PaleGoldenrod = 103,
        [XEnum("paleGreen")]
        [ColorDescription("Pale Green", 0xFF98FB98, ColorDataType.Preset)]
        PaleGreen = 104,
        [XEnum("paleTurquoise")]
        [ColorDescription("Pale Turquoise", 0xFFAFEEEE, ColorDataType.Preset)]
        PaleTurquoise = 105,
        [XEnum("paleVioletRed")]
        [ColorDescription("Pale Violet Red", 0xFFDB7093, ColorDataType.Preset)]
        PaleVioletRed = 106,
        [XEnum("papayaWhip")]
        [ColorDescription("Papaya Whip", 0xFFFFEFD5, ColorDataType.Preset)]
        PapayaWhip = 107,
        [XEnum("peachPuff")]
        [ColorDescription("Peach Puff", 0xFFFFDAB9, ColorDataType.Preset)]
        PeachPuff = 108,
        [XEnum("peru")]
        [ColorDescription("Peru", 0xFFCD853F, ColorDataType.Preset)]
        Peru = 109,
        [XEnum("pink")]
        [ColorDescription("Pink", 0xFFFFC0CB, ColorDataType.Preset)]
        Pink = 110,
        [XEnum("plum")]
        [ColorDescription("Plum", 0xFFDDA0DD, ColorDataType.Preset)]
        Plum = 111,
        [XEnum("powderBlue")]
        [ColorDescription("Powder Blue", 0xFFB0E0E6, ColorDataType.Preset)]
        PowderBlue = 112,
        [XEnum("purple")]
        [ColorDescription("Purple", 0xFF800080, ColorDataType.Preset)]
        Purple = 113,
        [XEnum("red")]
        [ColorDescription("Red", 0xFFFF0000, ColorDataType.Preset)]
        Red = 114,
        [XEnum("rosyBrown")]
        [ColorDescription("Rosy Brown", 0xFFBC8F8F, ColorDataType.Preset)]
        RosyBrown = 115,
        [XEnum("royalBlue")]
        [ColorDescription("Royal Blue", 0xFF4169E1, ColorDataType.Preset)]
        RoyalBlue = 116,
        [XEnum("saddleBrown")]
        [ColorDescription("Saddle Brown", 0xFF8B4513, ColorDataType.Preset)]
        SaddleBrown = 117,
        [XEnum("salmon")]
        [ColorDescription("Salmon", 0xFFFA8072, ColorDataType.Preset)]
        Salmon = 118,
        [XEnum("sandyBrown")]
        [ColorDescription("Sandy Brown", 0xFFF4A460, ColorDataType.Preset)]
        SandyBrown = 119,
        [XEnum("seaGreen")]
        [ColorDescription("Sea Green", 0xFF2E8B57, ColorDataType.Preset)]
        SeaGreen = 120,
        [XEnum("seaShell")]
        [ColorDescription("Sea Shell", 0xFFFFF5EE, ColorDataType.Preset)]
        SeaShell = 121,
        [XEnum("sienna")]
        [ColorDescription("Sienna", 0xFFA0522D, ColorDataType.Preset)]
        Sienna = 122,
        [XEnum("silver")]
        [ColorDescription("Silver", 0xFFC0C0C0, ColorDataType.Preset)]
        Silver = 123,
        [XEnum("skyBlue")]
        [ColorDescription("Sky Blue", 0xFF87CEEB, ColorDataType.Preset)]
        SkyBlue = 124,
        [XEnum("slateBlue")]
        [ColorDescription("Slate Blue", 0xFF6A5ACD, ColorDataType.Preset)]
        SlateBlue = 125,
        [XEnum("slateGray")]
        [XEnum("slateGrey")]
        [ColorDescription("Slate Gray", 0xFF708090, ColorDataType.Preset)]
        SlateGray = 126,
        [XEnum("snow")]
        [ColorDescription("Snow", 0xFFFFFAFA, ColorDataType.Preset)]
        Snow = 127,
        [XEnum("springGreen")]
        [ColorDescription("Spring Green", 0xFF00FF7F, ColorDataType.Preset)]
        SpringGreen = 128,
        [XEnum("steelBlue")]
        [ColorDescription("Steel Blue", 0xFF4682B4, ColorDataType.Preset)]
        SteelBlue = 129,
        [XEnum("tan")]
        [ColorDescription("Tan", 0xFFD2B48C, ColorDataType.Preset)]
        Tan = 130,
        [XEnum("teal")]
        [ColorDescription("Teal", 0xFF008080, ColorDataType.Preset)]
        Teal = 131,
        [XEnum("thistle")]
        [ColorDescription("Thistle", 0xFFD8BFD8, ColorDataType.Preset)]
        Thistle = 132,
        [XEnum("tomato")]
        [ColorDescription("Tomato", 0xFFFF6347, ColorDataType.Preset)]
        Tomato = 133,
        [XEnum("turquoise")]
        [ColorDescription("Turquoise", 0xFF40E0D0, ColorDataType.Preset)]
        Turquoise = 134,
        [XEnum("violet")]
        [ColorDescription("Violet", 0xFFEE82EE, ColorDataType.Preset)]
        Violet = 135,
        [XEnum("wheat")]
        [ColorDescription("Wheat", 0xFFF5DEB3, ColorDataType.Preset)]
        Wheat = 136,
        /// <summary>
        /// White's value 0xFFFFFFFF is shared by ThemeLight1 and ThemeBackground1, and by the
        /// System entries SystemButtonHighlight, SystemHighlightText and SystemWindow.
        /// </summary>
        [XEnum("white")]
        [ColorDescription("White", 0xFFFFFFFF, ColorDataType.Preset)]
        White = 137,
        [XEnum("whiteSmoke")]
        [ColorDescription("White Smoke", 0xFFF5F5F5, ColorDataType.Preset)]
        WhiteSmoke = 138,
        [XEnum("yellow")]
        [ColorDescription("Yellow", 0xFFFFFF00, ColorDataType.Preset)]
        Yellow = 139,
        [XEnum("yellowGreen")]
        [ColorDescription("Yellow Green", 0xFF9ACD32, ColorDataType.Preset)]
        YellowGreen = 140,
        /// <summary>
        /// The Scheme block runs from here (141) through ThemeText2 (157), and every entry in it
        /// carries ColorDataType.Scheme. Its tokens are short slot names such as "phClr", "dk1",
        /// "accent1" and "hlink" rather than spelled-out colour names.
        /// </summary>
        [XEnum("phClr")]
        [ColorDescription("Style", 0xFF123456, ColorDataType.Scheme)]
        ThemeStyle = 141,
        /// <summary>
        /// Dark 1, Light 1, Dark 2 and Light 2 carry the same values as Text 1, Background 1, Text
        /// 2 and Background 2. For example, both Dark 2 and Text 2 hold 0xFF1F497D, so each of
        /// these pairs cannot be told apart by value.
        /// </summary>
        [XEnum("dk1")]
        [ColorDescription("Dark 1", 0xFF000000, ColorDataType.Scheme)]
        ThemeDark1 = 142,
        [XEnum("lt1")]
        [ColorDescription("Light 1", 0xFFFFFFFF, ColorDataType.Scheme)]
        ThemeLight1 = 143,
        [XEnum("dk2")]
        [ColorDescription("Dark 2", 0xFF1F497D, ColorDataType.Scheme)]
        ThemeDark2 = 144,
        [XEnum("lt2")]
        [ColorDescription("Light 2", 0xFFEEECE1, ColorDataType.Scheme)]
        ThemeLight2 = 145,
        [XEnum("accent1")]
        [ColorDescription("Accent 1", 0xFF4F81BD, ColorDataType.Scheme)]
        ThemeAccent1 = 146,
        [XEnum("accent2")]
        [ColorDescription("Accent 2", 0xFFC0504D, ColorDataType.Scheme)]
        ThemeAccent2 = 147,
        [XEnum("accent3")]
        [ColorDescription("Accent 3", 0xFF9BBB59, ColorDataType.Scheme)]
        ThemeAccent3 = 148,
        [XEnum("accent4")]
        [ColorDescription("Accent 4", 0xFF8064A2, ColorDataType.Scheme)]
        ThemeAccent4 = 149,
        [XEnum("accent5")]
        [ColorDescription("Accent 5", 0xFF4BACC6, ColorDataType.Scheme)]
        ThemeAccent5 = 150,
        [XEnum("accent6")]
        [ColorDescription("Accent 6", 0xFFF79646, ColorDataType.Scheme)]
        ThemeAccent6 = 151,
        /// <summary>
        /// Hyperlink and Followed Hyperlink carry the same values as the preset Blue (0xFF0000FF,
        /// member 12) and Purple (0xFF800080, member 113).
        /// </summary>
        [XEnum("hlink")]
        [ColorDescription("Hyperlink", 0xFF0000FF, ColorDataType.Scheme)]
        ThemeHyperlink = 152,
        [XEnum("folHlink")]
        [ColorDescription("Followed Hyperlink", 0xFF800080, ColorDataType.Scheme)]
        ThemeFollowedHyperlink = 153,
        /// <summary>
        /// The background and text slots come after the two hyperlink slots. Their numbers
        /// (154–157) therefore sit apart from the Dark/Light slots (142–145) whose values they
        /// repeat.
        /// </summary>
        [XEnum("bg1")]
        [ColorDescription("Background 1", 0xFFFFFFFF, ColorDataType.Scheme)]
        ThemeBackground1 = 154,
        [XEnum("tx1")]
        [ColorDescription("Text 1", 0xFF000000, ColorDataType.Scheme)]
        ThemeText1 = 155,
        [XEnum("bg2")]
        [ColorDescription("Background 2", 0xFFEEECE1, ColorDataType.Scheme)]
        ThemeBackground2 = 156,
        [XEnum("tx2")]
        [ColorDescription("Text 2", 0xFF1F497D, ColorDataType.Scheme)]
        ThemeText2 = 157,
        /// <summary>
        /// The System block starts here at 158. Only these entries set the SystemName property, and
        /// all of them use ColorDataType.System. This token begins with a digit, which no C#
        /// identifier may do, so the member is named System3DDark while the string keeps
        /// "3dDkShadow". Its value 0xFF696969 equals the preset DimGray.
        /// </summary>
        [XEnum("3dDkShadow")]
        [ColorDescription("3D Dark", 0xFF696969, ColorDataType.System, SystemName = "ControlDarkDark")]
        System3DDark = 158,
        [XEnum("3dLight")]
        [ColorDescription("3D Light", 0xFFE3E3E3, ColorDataType.System, SystemName = "ControlLight")]
        System3DLight = 159,
        [XEnum("activeBorder")]
        [ColorDescription("Active Border", 0xFFB4B4B4, ColorDataType.System, SystemName = "ActiveBorder")]
        SystemActiveBorder = 160,
        [XEnum("activeCaption")]
        [ColorDescription("Active Caption", 0xFF99B4D1, ColorDataType.System, SystemName = "ActiveCaption")]
        SystemActiveCaption = 161,
        [XEnum("appWorkspace")]
        [ColorDescription("Application Workspace", 0xFFABABAB, ColorDataType.System, SystemName = "AppWorkspace")]
        SystemApplicationWorkspace = 162,
        /// <summary>
        /// SystemName often differs from the XEnum token, so neither string can be derived from the
        /// other. "background" pairs with "Desktop", "btnText" with "ControlText", "captionText"
        /// with "ActiveCaptionText", "hotLight" with "HotTrack" and "infoBk" with "Info". Renaming
        /// one side does not rename the other.
        /// </summary>
        [XEnum("background")]
        [ColorDescription("Background", 0xFF000000, ColorDataType.System, SystemName = "Desktop")]
        SystemBackground = 163,
        /// <summary>
        /// Button Face, Menu and Menu Bar all hold 0xFFF0F0F0, and Highlight and Menu Highlight
        /// both hold 0xFF3399FF. Within this block too, an attached value does not identify a
        /// single member.
        /// </summary>
        [XEnum("btnFace")]
        [ColorDescription("Button Face", 0xFFF0F0F0, ColorDataType.System, SystemName = "ButtonFace")]
        SystemButtonFace = 164,
        [XEnum("btnHighlight")]
        [ColorDescription("Button Highlight", 0xFFFFFFFF, ColorDataType.System, SystemName = "ButtonHighlight")]
        SystemButtonHighlight = 165,
        [XEnum("btnShadow")]
        [ColorDescription("Button Shadow", 0xFFA0A0A0, ColorDataType.System, SystemName = "ButtonShadow")]
        SystemButtonShadow = 166,
        [XEnum("btnText")]
        [ColorDescription("Button Text", 0xFF000000, ColorDataType.System, SystemName = "ControlText")]
        SystemButtonText = 167,
        [XEnum("captionText")]
        [ColorDescription("Caption Text", 0xFF000000, ColorDataType.System, SystemName = "ActiveCaptionText")]
        SystemCaptionText = 168,
        [XEnum("gradientActiveCaption")]
        [ColorDescription("Gradient Active Caption", 0xFFB9D1EA, ColorDataType.System, SystemName = "GradientActiveCaption")]
        SystemGradientActiveCaption = 169,
        [XEnum("gradientInactiveCaption")]
        [ColorDescription("Gradient Inactive Caption", 0xFFD7E4F2, ColorDataType.System, SystemName = "GradientInactiveCaption")]
        SystemGradientInactiveCaption = 170,
        [XEnum("grayText")]
        [ColorDescription("Gray Text", 0xFF6D6D6D, ColorDataType.System, SystemName = "GrayText")]
        SystemGrayText = 171,
        [XEnum("highlight")]
        [ColorDescription("Highlight", 0xFF3399FF, ColorDataType.System, SystemName = "Highlight")]
        SystemHighlight = 172,
        [XEnum("highlightText")]
        [ColorDescription("Highlight Text", 0xFFFFFFFF, ColorDataType.System, SystemName = "HighlightText")]
        SystemHighlightText = 173,
        [XEnum("hotLight")]
        [ColorDescription("Hot Light", 0xFF0066CC, ColorDataType.System, SystemName = "HotTrack")]
        SystemHotLight = 174,
        [XEnum("inactiveBorder")]
        [ColorDescription("Inactive Border", 0xFFF4F7FC, ColorDataType.System, SystemName = "InactiveBorder")]
        SystemInactiveBorder = 175,
        [XEnum("inactiveCaption")]
        [ColorDescription("Inactive Caption", 0xFFBFCDDB, ColorDataType.System, SystemName = "InactiveCaption")]
        SystemInactiveCaption = 176,
        [XEnum("inactiveCaptionText")]
        [ColorDescription("Inactive Caption Text", 0xFF434E54, ColorDataType.System, SystemName = "InactiveCaptionText")]
        SystemInactiveCaptionText = 177,
        [XEnum("infoBk")]
        [ColorDescription("Info Back", 0xFFFFFFE1, ColorDataType.System, SystemName = "Info")]
        SystemInfoBack = 178,
        [XEnum("infoText")]
        [ColorDescription("Info Text", 0xFF000000, ColorDataType.System, SystemName = "InfoText")]
        SystemInfoText = 179,
        [XEnum("menu")]
        [ColorDescription("Menu", 0xFFF0F0F0, ColorDataType.System, SystemName = "Menu")]
        SystemMenu = 180,
        [XEnum("menuBar")]
        [ColorDescription("Menu Bar", 0xFFF0F0F0, ColorDataType.System, SystemName = "MenuBar")]
        SystemMenuBar = 181,
        [XEnum("menuHighlight")]
        [ColorDescription("Menu Highlight", 0xFF3399FF, ColorDataType.System, SystemName = "MenuHighlight")]
        SystemMenuHighlight = 182,
        [XEnum("menuText")]
        [ColorDescription("Menu Text", 0xFF000000, ColorDataType.System, SystemName = "MenuText")]
        SystemMenuText = 183,
        [XEnum("scrollBar")]
        [ColorDescription("Scroll Bar", 0xFFC8C8C8, ColorDataType.System, SystemName = "ScrollBar")]
        SystemScrollBar = 184,
        [XEnum("window")]
        [ColorDescription("Window", 0xFFFFFFFF, ColorDataType.System, SystemName = "Window")]
        SystemWindow = 185,
        [XEnum("windowFrame")]
        [ColorDescription("Window Frame", 0xFF646464, ColorDataType.System, SystemName = "WindowFrame")]
        SystemWindowFrame = 186,
        /// <summary>
        /// The last member, at 187, has no trailing comma. Appending a member means adding a comma
        /// here and giving the new entry an unused value such as 188.
        /// </summary>
        [XEnum("windowText")]
        [ColorDescription("Window Text", 0xFF000000, ColorDataType.System, SystemName = "WindowText")]
        SystemWindowText = 187
    }

}
