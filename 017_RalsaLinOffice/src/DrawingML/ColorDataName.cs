/*
 * Lists the named colors used by the DrawingML code as one enum and attaches two kinds of data to
 * each member through attributes: the XML tokens it is spelled with, and a description. The
 * members fall into four ranges that run one after another, each tagged with its own
 * ColorDataType. Values 0 to 2 are RgbHex entries, 3 to 140 are named presets, 141 to 157 are
 * theme scheme slots, and 158 to 187 are system colors. A member can carry several XEnum tokens,
 * so different spellings in XML resolve to the same member. Every member carries exactly one
 * ColorDescription, holding a display name, a 32-bit color value and, for system colors only, a
 * SystemName.
 */
namespace RalsaLin.Office.DrawingML {
    using System.Reflection;

    using RalsaLin.Office.Properties;
    using RalsaLin.Office.Xml;

    /// <summary>
    /// The values are written out explicitly and run from 0 to 187 with no gaps. Because None is 0,
    /// default(ColorDataName) and any field of this type that was never assigned read as None.
    /// Every XEnum token in the list belongs to just one member, so a token points to a single
    /// color. Keep that true when adding a member: a token reused on two members would no longer
    /// identify one of them.
    /// </summary>
    [Obfuscation]
    enum ColorDataName {
        /// <summary>
        /// The first three members form the RgbHex group. All three hold the same description value
        /// and differ only in name and token. Because of that, the number in ColorDescription
        /// cannot tell None, Custom and Transparent apart, so compare the enum member itself to
        /// separate them.
        /// </summary>
        [XEnum("none")]
        [ColorDescription("Empty", 0x00000000u, ColorDataType.RgbHex)]
        None = 0,
        /// <summary>
        /// The attribute gives Custom no color value of its own that differs from None's. Whatever
        /// color a Custom entry stands for is not recorded on this member.
        /// </summary>
        [XEnum("custom")]
        [ColorDescription("Custom", 0x00000000u, ColorDataType.RgbHex)]
        Custom = 1,
        /// <summary>
        /// Transparent is grouped with RgbHex rather than Preset, even though it is written as a
        /// plain named token just like the presets that follow.
        /// </summary>
        [XEnum("transparent")]
        [ColorDescription("Transparent", 0x00000000u, ColorDataType.RgbHex)]
        Transparent = 2,
        /// <summary>
        /// This starts the Preset range, values 3 through 140, in alphabetical order of each
        /// member's first token. Every preset value has FF in its top byte followed by red, green
        /// and blue bytes. For example, 0xFFF0F8FF here gives red 0xF0 = 240, green 0xF8 = 248 and
        /// blue 0xFF = 255.
        /// </summary>
        [XEnum("aliceBlue")]
        [ColorDescription("Alice Blue", 0xFFF0F8FFu, ColorDataType.Preset)]
        AliceBlue = 3,
        [XEnum("antiqueWhite")]
        [ColorDescription("Antique White", 0xFFFAEBD7u, ColorDataType.Preset)]
        AntiqueWhite = 4,
        /// <summary>
        /// Both 'aqua' and 'cyan' map to this one member, and its description keeps the name
        /// 'Aqua'. No member is called Cyan. DarkCyan and LightCyan are separate colors with their
        /// own values.
        /// </summary>
        [XEnum("aqua")]
        [XEnum("cyan")]
        [ColorDescription("Aqua", 0xFF00FFFFu, ColorDataType.Preset)]
        Aqua = 5,
        [XEnum("aquamarine")]
        [ColorDescription("Aquamarine", 0xFF7FFFD4u, ColorDataType.Preset)]
        Aquamarine = 6,
        [XEnum("azure")]
        [ColorDescription("Azure", 0xFFF0FFFFu, ColorDataType.Preset)]
        Azure = 7,
        [XEnum("beige")]
        [ColorDescription("Beige", 0xFFF5F5DCu, ColorDataType.Preset)]
        Beige = 8,
        [XEnum("bisque")]
        [ColorDescription("Bisque", 0xFFFFE4C4u, ColorDataType.Preset)]
        Bisque = 9,
        /// <summary>
        /// Several other entries hold this same value 0xFF000000: ThemeDark1, ThemeText1 and a
        /// number of system text colors. A color value alone therefore does not lead back to a
        /// single member.
        /// </summary>
        [XEnum("black")]
        [ColorDescription("Black", 0xFF000000u, ColorDataType.Preset)]
        Black = 10,
        [XEnum("blanchedAlmond")]
        [ColorDescription("Blanched Almond", 0xFFFFEBCDu, ColorDataType.Preset)]
        BlanchedAlmond = 11,
        /// <summary>
        /// Pure blue, 0xFF0000FF. ThemeHyperlink in the scheme range holds the identical value.
        /// </summary>
        [XEnum("blue")]
        [ColorDescription("Blue", 0xFF0000FFu, ColorDataType.Preset)]
        Blue = 12,
        [XEnum("blueViolet")]
        [ColorDescription("Blue Violet", 0xFF8A2BE2u, ColorDataType.Preset)]
        BlueViolet = 13,
        [XEnum("brown")]
        [ColorDescription("Brown", 0xFFA52A2Au, ColorDataType.Preset)]
        Brown = 14,
        [XEnum("burlyWood")]
        [ColorDescription("Burly Wood", 0xFFDEB887u, ColorDataType.Preset)]
        BurlyWood = 15,
        [XEnum("cadetBlue")]
        [ColorDescription("Cadet Blue", 0xFF5F9EA0u, ColorDataType.Preset)]
        CadetBlue = 16,
        [XEnum("chartreuse")]
        [ColorDescription("Chartreuse", 0xFF7FFF00u, ColorDataType.Preset)]
        Chartreuse = 17,
        [XEnum("chocolate")]
        [ColorDescription("Chocolate", 0xFFD2691Eu, ColorDataType.Preset)]
        Chocolate = 18,
        [XEnum("coral")]
        [ColorDescription("Coral", 0xFFFF7F50u, ColorDataType.Preset)]
        Coral = 19,
        [XEnum("cornflowerBlue")]
        [ColorDescription("Cornflower Blue", 0xFF6495EDu, ColorDataType.Preset)]
        CornflowerBlue = 20,
        [XEnum("cornsilk")]
        [ColorDescription("Cornsilk", 0xFFFFF8DCu, ColorDataType.Preset)]
        Cornsilk = 21,
        [XEnum("crimson")]
        [ColorDescription("Crimson", 0xFFDC143Cu, ColorDataType.Preset)]
        Crimson = 22,
        /// <summary>
        /// From DarkBlue through DarkViolet (23 to 39), every 'dark' color also accepts a 'dk'
        /// short form. DeepPink, which follows, has no such form.
        /// </summary>
        [XEnum("darkBlue")]
        [XEnum("dkBlue")]
        [ColorDescription("Dark Blue", 0xFF00008Bu, ColorDataType.Preset)]
        DarkBlue = 23,
        [XEnum("darkCyan")]
        [XEnum("dkCyan")]
        [ColorDescription("Dark Cyan", 0xFF008B8Bu, ColorDataType.Preset)]
        DarkCyan = 24,
        [XEnum("darkGoldenrod")]
        [XEnum("dkGoldenrod")]
        [ColorDescription("Dark Goldenrod", 0xFFB8860Bu, ColorDataType.Preset)]
        DarkGoldenrod = 25,
        /// <summary>
        /// Gray shades accept up to four tokens: the 'dark' or 'dk' prefix combined with the 'Gray'
        /// or 'Grey' spelling. Note that DarkGray's 0xA9 = 169 per channel is lighter than Gray's
        /// 0x80 = 128. The names do not order the shades by brightness.
        /// </summary>
        [XEnum("darkGray")]
        [XEnum("darkGrey")]
        [XEnum("dkGray")]
        [XEnum("dkGrey")]
        [ColorDescription("Dark Gray", 0xFFA9A9A9u, ColorDataType.Preset)]
        DarkGray = 26,
        [XEnum("darkGreen")]
        [XEnum("dkGreen")]
        [ColorDescription("Dark Green", 0xFF006400u, ColorDataType.Preset)]
        DarkGreen = 27,
        [XEnum("darkKhaki")]
        [XEnum("dkKhaki")]
        [ColorDescription("Dark Khaki", 0xFFBDB76Bu, ColorDataType.Preset)]
        DarkKhaki = 28,
        [XEnum("darkMagenta")]
        [XEnum("dkMagenta")]
        [ColorDescription("Dark Magenta", 0xFF8B008Bu, ColorDataType.Preset)]
        DarkMagenta = 29,
        [XEnum("darkOliveGreen")]
        [XEnum("dkOliveGreen")]
        [ColorDescription("Dark Olive Green", 0xFF556B2Fu, ColorDataType.Preset)]
        DarkOliveGreen = 30,
        [XEnum("darkOrange")]
        [XEnum("dkOrange")]
        [ColorDescription("Dark Orange", 0xFFFF8C00u, ColorDataType.Preset)]
        DarkOrange = 31,
        [XEnum("darkOrchid")]
        [XEnum("dkOrchid")]
        [ColorDescription("Dark Orchid", 0xFF9932CCu, ColorDataType.Preset)]
        DarkOrchid = 32,
        [XEnum("darkRed")]
        [XEnum("dkRed")]
        [ColorDescription("Dark Red", 0xFF8B0000u, ColorDataType.Preset)]
        DarkRed = 33,
        [XEnum("darkSalmon")]
        [XEnum("dkSalmon")]
        [ColorDescription("Dark Salmon", 0xFFE9967Au, ColorDataType.Preset)]
        DarkSalmon = 34,
        [XEnum("darkSeaGreen")]
        [XEnum("dkSeaGreen")]
        [ColorDescription("Dark Sea Green", 0xFF8FBC8Fu, ColorDataType.Preset)]
        DarkSeaGreen = 35,
        [XEnum("darkSlateBlue")]
        [XEnum("dkSlateBlue")]
        [ColorDescription("Dark Slate Blue", 0xFF483D8Bu, ColorDataType.Preset)]
        DarkSlateBlue = 36,
        /// <summary>
        /// As with DarkGray, there are four spellings here, formed from the prefix and the gray or
        /// grey variants.
        /// </summary>
        [XEnum("darkSlateGray")]
        [XEnum("darkSlateGrey")]
        [XEnum("dkSlateGray")]
        [XEnum("dkSlateGrey")]
        [ColorDescription("Dark Slate Gray", 0xFF2F4F4Fu, ColorDataType.Preset)]
        DarkSlateGray = 37,
        [XEnum("darkTurquoise")]
        [XEnum("dkTurquoise")]
        [ColorDescription("Dark Turquoise", 0xFF00CED1u, ColorDataType.Preset)]
        DarkTurquoise = 38,
        [XEnum("darkViolet")]
        [XEnum("dkViolet")]
        [ColorDescription("Dark Violet", 0xFF9400D3u, ColorDataType.Preset)]
        DarkViolet = 39,
        [XEnum("deepPink")]
        [ColorDescription("Deep Pink", 0xFFFF1493u, ColorDataType.Preset)]
        DeepPink = 40,
        [XEnum("deepSkyBlue")]
        [ColorDescription("Deep Sky Blue", 0xFF00BFFFu, ColorDataType.Preset)]
        DeepSkyBlue = 41,
        /// <summary>
        /// DimGray accepts both spellings of gray, but there is no short prefix form. Its value
        /// 0xFF696969 is the same as System3DDark's.
        /// </summary>
        [XEnum("dimGray")]
        [XEnum("dimGrey")]
        [ColorDescription("Dim Gray", 0xFF696969u, ColorDataType.Preset)]
        DimGray = 42,
        [XEnum("dodgerBlue")]
        [ColorDescription("Dodger Blue", 0xFF1E90FFu, ColorDataType.Preset)]
        DodgerBlue = 43,
        [XEnum("firebrick")]
        [ColorDescription("Firebrick", 0xFFB22222u, ColorDataType.Preset)]
        Firebrick = 44,
        [XEnum("floralWhite")]
        [ColorDescription("Floral White", 0xFFFFFAF0u, ColorDataType.Preset)]
        FloralWhite = 45,
        [XEnum("forestGreen")]
        [ColorDescription("Forest Green", 0xFF228B22u, ColorDataType.Preset)]
        ForestGreen = 46,
        [XEnum("gainsboro")]
        [ColorDescription("Gainsboro", 0xFFDCDCDCu, ColorDataType.Preset)]
        Gainsboro = 47,
        [XEnum("ghostWhite")]
        [ColorDescription("Ghost White", 0xFFF8F8FFu, ColorDataType.Preset)]
        GhostWhite = 48,
        [XEnum("gold")]
        [ColorDescription("Gold", 0xFFFFD700u, ColorDataType.Preset)]
        Gold = 49,
        [XEnum("goldenrod")]
        [ColorDescription("Goldenrod", 0xFFDAA520u, ColorDataType.Preset)]
        Goldenrod = 50,
        /// <summary>
        /// 'gray' and 'grey' both resolve to this member. At 128 per channel it is darker than both
        /// DarkGray and LightGray.
        /// </summary>
        [XEnum("gray")]
        [XEnum("grey")]
        [ColorDescription("Gray", 0xFF808080u, ColorDataType.Preset)]
        Gray = 51,
        [XEnum("green")]
        [ColorDescription("Green", 0xFF008000u, ColorDataType.Preset)]
        Green = 52,
        [XEnum("greenYellow")]
        [ColorDescription("Green Yellow", 0xFFADFF2Fu, ColorDataType.Preset)]
        GreenYellow = 53,
        [XEnum("honeydew")]
        [ColorDescription("Honeydew", 0xFFF0FFF0u, ColorDataType.Preset)]
        Honeydew = 54,
        [XEnum("hotPink")]
        [ColorDescription("Hot Pink", 0xFFFF69B4u, ColorDataType.Preset)]
        HotPink = 55,
        [XEnum("indianRed")]
        [ColorDescription("Indian Red", 0xFFCD5C5Cu, ColorDataType.Preset)]
        IndianRed = 56,
        [XEnum("indigo")]
        [ColorDescription("Indigo", 0xFF4B0082u, ColorDataType.Preset)]
        Indigo = 57,
        [XEnum("ivory")]
        [ColorDescription("Ivory", 0xFFFFFFF0u, ColorDataType.Preset)]
        Ivory = 58,
        [XEnum("khaki")]
        [ColorDescription("Khaki", 0xFFF0E68Cu, ColorDataType.Preset)]
        Khaki = 59,
        [XEnum("lavender")]
        [ColorDescription("Lavender", 0xFFE6E6FAu, ColorDataType.Preset)]
        Lavender = 60,
        [XEnum("lavenderBlush")]
        [ColorDescription("Lavender Blush", 0xFFFFF0F5u, ColorDataType.Preset)]
        LavenderBlush = 61,
        [XEnum("lawnGreen")]
        [ColorDescription("Lawn Green", 0xFF7CFC00u, ColorDataType.Preset)]
        LawnGreen = 62,
        [XEnum("lemonChiffon")]
        [ColorDescription("Lemon Chiffon", 0xFFFFFACDu, ColorDataType.Preset)]
        LemonChiffon = 63,
        /// <summary>
        /// The 'light' family runs from 64 through 76, and each member also accepts an 'lt' short
        /// form. The gray shades again take all four prefix and spelling combinations.
        /// </summary>
        [XEnum("lightBlue")]
        [XEnum("ltBlue")]
        [ColorDescription("Light Blue", 0xFFADD8E6u, ColorDataType.Preset)]
        LightBlue = 64,
        [XEnum("lightCoral")]
        [XEnum("ltCoral")]
        [ColorDescription("Light Coral", 0xFFF08080u, ColorDataType.Preset)]
        LightCoral = 65,
        [XEnum("lightCyan")]
        [XEnum("ltCyan")]
        [ColorDescription("Light Cyan", 0xFFE0FFFFu, ColorDataType.Preset)]
        LightCyan = 66,
        [XEnum("lightGoldenrodYellow")]
        [XEnum("ltGoldenrodYellow")]
        [ColorDescription("Light Goldenrod Yellow", 0xFFFAFAD2u, ColorDataType.Preset)]
        LightGoldenrodYellow = 67,
        [XEnum("lightGray")]
        [XEnum("lightGrey")]
        [XEnum("ltGray")]
        [XEnum("ltGrey")]
        [ColorDescription("Light Gray", 0xFFD3D3D3u, ColorDataType.Preset)]
        LightGray = 68,
        [XEnum("lightGreen")]
        [XEnum("ltGreen")]
        [ColorDescription("Light Green", 0xFF90EE90u, ColorDataType.Preset)]
        LightGreen = 69,
        [XEnum("lightPink")]
        [XEnum("ltPink")]
        [ColorDescription("Light Pink", 0xFFFFB6C1u, ColorDataType.Preset)]
        LightPink = 70,
        [XEnum("lightSalmon")]
        [XEnum("ltSalmon")]
        [ColorDescription("Light Salmon", 0xFFFFA07Au, ColorDataType.Preset)]
        LightSalmon = 71,
        [XEnum("lightSeaGreen")]
        [XEnum("ltSeaGreen")]
        [ColorDescription("Light Sea Green", 0xFF20B2AAu, ColorDataType.Preset)]
        LightSeaGreen = 72,
        [XEnum("lightSkyBlue")]
        [XEnum("ltSkyBlue")]
        [ColorDescription("Light Sky Blue", 0xFF87CEFAu, ColorDataType.Preset)]
        LightSkyBlue = 73,
        [XEnum("lightSlateGray")]
        [XEnum("lightSlateGrey")]
        [XEnum("ltSlateGray")]
        [XEnum("ltSlateGrey")]
        [ColorDescription("Light Slate Gray", 0xFF778899u, ColorDataType.Preset)]
        LightSlateGray = 74,
        [XEnum("lightSteelBlue")]
        [XEnum("ltSteelBlue")]
        [ColorDescription("Light Steel Blue", 0xFFB0C4DEu, ColorDataType.Preset)]
        LightSteelBlue = 75,
        [XEnum("lightYellow")]
        [XEnum("ltYellow")]
        [ColorDescription("Light Yellow", 0xFFFFFFE0u, ColorDataType.Preset)]
        LightYellow = 76,
        /// <summary>
        /// Lime is full-intensity green, with green byte 0xFF = 255. Green at 52 is 0xFF008000,
        /// with green byte 0x80 = 128. So the member whose token is 'green' is not the pure RGB
        /// green.
        /// </summary>
        [XEnum("lime")]
        [ColorDescription("Lime", 0xFF00FF00u, ColorDataType.Preset)]
        Lime = 77,
        [XEnum("limeGreen")]
        [ColorDescription("Lime Green", 0xFF32CD32u, ColorDataType.Preset)]
        LimeGreen = 78,
        [XEnum("linen")]
        [ColorDescription("Linen", 0xFFFAF0E6u, ColorDataType.Preset)]
        Linen = 79,
        /// <summary>
        /// 'magenta' and 'fuchsia' both land on this member. There is no separate Fuchsia member.
        /// </summary>
        [XEnum("magenta")]
        [XEnum("fuchsia")]
        [ColorDescription("Magenta", 0xFFFF00FFu, ColorDataType.Preset)]
        Magenta = 80,
        [XEnum("maroon")]
        [ColorDescription("Maroon", 0xFF800000u, ColorDataType.Preset)]
        Maroon = 81,
        /// <summary>
        /// The medium family runs from 82 through 90, and each member also accepts a 'med' short
        /// form. MidnightBlue, which follows, has only its full token.
        /// </summary>
        [XEnum("mediumAquamarine")]
        [XEnum("medAquamarine")]
        [ColorDescription("Medium Aquamarine", 0xFF66CDAAu, ColorDataType.Preset)]
        MediumAquamarine = 82,
        [XEnum("mediumBlue")]
        [XEnum("medBlue")]
        [ColorDescription("Medium Blue", 0xFF0000CDu, ColorDataType.Preset)]
        MediumBlue = 83,
        [XEnum("mediumOrchid")]
        [XEnum("medOrchid")]
        [ColorDescription("Medium Orchid", 0xFFBA55D3u, ColorDataType.Preset)]
        MediumOrchid = 84,
        [XEnum("mediumPurple")]
        [XEnum("medPurple")]
        [ColorDescription("Medium Purple", 0xFF9370DBu, ColorDataType.Preset)]
        MediumPurple = 85,
        [XEnum("mediumSeaGreen")]
        [XEnum("medSeaGreen")]
        [ColorDescription("Medium Sea Green", 0xFF3CB371u, ColorDataType.Preset)]
        MediumSeaGreen = 86,
        [XEnum("mediumSlateBlue")]
        [XEnum("medSlateBlue")]
        [ColorDescription("Medium Slate Blue", 0xFF7B68EEu, ColorDataType.Preset)]
        MediumSlateBlue = 87,
        [XEnum("mediumSpringGreen")]
        [XEnum("medSpringGreen")]
        [ColorDescription("Medium Spring Green", 0xFF00FA9Au, ColorDataType.Preset)]
        MediumSpringGreen = 88,
        [XEnum("mediumTurquoise")]
        [XEnum("medTurquoise")]
        [ColorDescription("Medium Turquoise", 0xFF48D1CCu, ColorDataType.Preset)]
        MediumTurquoise = 89,
        [XEnum("mediumVioletRed")]
        [XEnum("medVioletRed")]
        [ColorDescription("Medium Violet Red", 0xFFC71585u, ColorDataType.Preset)]
        MediumVioletRed = 90,
        [XEnum("midnightBlue")]
        [ColorDescription("Midnight Blue", 0xFF191970u, ColorDataType.Preset)]
        MidnightBlue = 91,
        [XEnum("mintCream")]
        [ColorDescription("Mint Cream", 0xFFF5FFFAu, ColorDataType.Preset)]
        MintCream = 92,
        [XEnum("mistyRose")]
        [ColorDescription("Misty Rose", 0xFFFFE4E1u, ColorDataType.Preset)]
        MistyRose = 93,
        [XEnum("moccasin")]
        [ColorDescription("Moccasin", 0xFFFFE4B5u, ColorDataType.Preset)]
        Moccasin = 94,
        [XEnum("navajoWhite")]
        [ColorDescription("Navajo White", 0xFFFFDEADu, ColorDataType.Preset)]
        NavajoWhite = 95,
        [XEnum("navy")]
        [ColorDescription("Navy", 0xFF000080u, ColorDataType.Preset)]
        Navy = 96,
        [XEnum("oldLace")]
        [ColorDescription("Old Lace", 0xFFFDF5E6u, ColorDataType.Preset)]
        OldLace = 97,
        [XEnum("olive")]
        [ColorDescription("Olive", 0xFF808000u, ColorDataType.Preset)]
        Olive = 98,
        [XEnum("oliveDrab")]
        [ColorDescription("Olive Drab", 0xFF6B8E23u, ColorDataType.Preset)]
        OliveDrab = 99,
        [XEnum("orange")]
        [ColorDescription("Orange", 0xFFFFA500u, ColorDataType.Preset)]
        Orange = 100,
        [XEnum("orangeRed")]
        [ColorDescription("Orange Red", 0xFFFF4500u, ColorDataType.Preset)]
        OrangeRed = 101,
        [XEnum("orchid")]
        [ColorDescription("Orchid", 0xFFDA70D6u, ColorDataType.Preset)]
        Orchid = 102,
        [XEnum("paleGoldenrod")]
        [ColorDescription("Pale Goldenrod", 0xFFEEE8AAu, ColorDataType.Preset)]
        PaleGoldenrod = 103,
        [XEnum("paleGreen")]
        [ColorDescription("Pale Green", 0xFF98FB98u, ColorDataType.Preset)]
        PaleGreen = 104,
        [XEnum("paleTurquoise")]
        [ColorDescription("Pale Turquoise", 0xFFAFEEEEu, ColorDataType.Preset)]
        PaleTurquoise = 105,
        [XEnum("paleVioletRed")]
        [ColorDescription("Pale Violet Red", 0xFFDB7093u, ColorDataType.Preset)]
        PaleVioletRed = 106,
        [XEnum("papayaWhip")]
        [ColorDescription("Papaya Whip", 0xFFFFEFD5u, ColorDataType.Preset)]
        PapayaWhip = 107,
        [XEnum("peachPuff")]
        [ColorDescription("Peach Puff", 0xFFFFDAB9u, ColorDataType.Preset)]
        PeachPuff = 108,
        [XEnum("peru")]
        [ColorDescription("Peru", 0xFFCD853Fu, ColorDataType.Preset)]
        Peru = 109,
        [XEnum("pink")]
        [ColorDescription("Pink", 0xFFFFC0CBu, ColorDataType.Preset)]
        Pink = 110,
        [XEnum("plum")]
        [ColorDescription("Plum", 0xFFDDA0DDu, ColorDataType.Preset)]
        Plum = 111,
        [XEnum("powderBlue")]
        [ColorDescription("Powder Blue", 0xFFB0E0E6u, ColorDataType.Preset)]
        PowderBlue = 112,
        [XEnum("purple")]
        [ColorDescription("Purple", 0xFF800080u, ColorDataType.Preset)]
        Purple = 113,
        /// <summary>
        /// Pure red, 0xFFFF0000: top byte FF, red FF, green 00, blue 00. This shows the byte order
        /// used for all the preset values.
        /// </summary>
        [XEnum("red")]
        [ColorDescription("Red", 0xFFFF0000u, ColorDataType.Preset)]
        Red = 114,
        [XEnum("rosyBrown")]
        [ColorDescription("Rosy Brown", 0xFFBC8F8Fu, ColorDataType.Preset)]
        RosyBrown = 115,
        [XEnum("royalBlue")]
        [ColorDescription("Royal Blue", 0xFF4169E1u, ColorDataType.Preset)]
        RoyalBlue = 116,
        [XEnum("saddleBrown")]
        [ColorDescription("Saddle Brown", 0xFF8B4513u, ColorDataType.Preset)]
        SaddleBrown = 117,
        [XEnum("salmon")]
        [ColorDescription("Salmon", 0xFFFA8072u, ColorDataType.Preset)]
        Salmon = 118,
        [XEnum("sandyBrown")]
        [ColorDescription("Sandy Brown", 0xFFF4A460u, ColorDataType.Preset)]
        SandyBrown = 119,
        [XEnum("seaGreen")]
        [ColorDescription("Sea Green", 0xFF2E8B57u, ColorDataType.Preset)]
        SeaGreen = 120,
        [XEnum("seaShell")]
        [ColorDescription("Sea Shell", 0xFFFFF5EEu, ColorDataType.Preset)]
        SeaShell = 121,
        [XEnum("sienna")]
        [ColorDescription("Sienna", 0xFFA0522Du, ColorDataType.Preset)]
        Sienna = 122,
        [XEnum("silver")]
        [ColorDescription("Silver", 0xFFC0C0C0u, ColorDataType.Preset)]
        Silver = 123,
        [XEnum("skyBlue")]
        [ColorDescription("Sky Blue", 0xFF87CEEBu, ColorDataType.Preset)]
        SkyBlue = 124,
        [XEnum("slateBlue")]
        [ColorDescription("Slate Blue", 0xFF6A5ACDu, ColorDataType.Preset)]
        SlateBlue = 125,
        [XEnum("slateGray")]
        [XEnum("slateGrey")]
        [ColorDescription("Slate Gray", 0xFF708090u, ColorDataType.Preset)]
        SlateGray = 126,
        [XEnum("snow")]
        [ColorDescription("Snow", 0xFFFFFAFAu, ColorDataType.Preset)]
        Snow = 127,
        [XEnum("springGreen")]
        [ColorDescription("Spring Green", 0xFF00FF7Fu, ColorDataType.Preset)]
        SpringGreen = 128,
        [XEnum("steelBlue")]
        [ColorDescription("Steel Blue", 0xFF4682B4u, ColorDataType.Preset)]
        SteelBlue = 129,
        [XEnum("tan")]
        [ColorDescription("Tan", 0xFFD2B48Cu, ColorDataType.Preset)]
        Tan = 130,
        [XEnum("teal")]
        [ColorDescription("Teal", 0xFF008080u, ColorDataType.Preset)]
        Teal = 131,
        [XEnum("thistle")]
        [ColorDescription("Thistle", 0xFFD8BFD8u, ColorDataType.Preset)]
        Thistle = 132,
        [XEnum("tomato")]
        [ColorDescription("Tomato", 0xFFFF6347u, ColorDataType.Preset)]
        Tomato = 133,
        [XEnum("turquoise")]
        [ColorDescription("Turquoise", 0xFF40E0D0u, ColorDataType.Preset)]
        Turquoise = 134,
        [XEnum("violet")]
        [ColorDescription("Violet", 0xFFEE82EEu, ColorDataType.Preset)]
        Violet = 135,
        [XEnum("wheat")]
        [ColorDescription("Wheat", 0xFFF5DEB3u, ColorDataType.Preset)]
        Wheat = 136,
        /// <summary>
        /// 0xFFFFFFFF is shared with ThemeLight1, ThemeBackground1 and several system colors such
        /// as SystemWindow and SystemHighlightText.
        /// </summary>
        [XEnum("white")]
        [ColorDescription("White", 0xFFFFFFFFu, ColorDataType.Preset)]
        White = 137,
        [XEnum("whiteSmoke")]
        [ColorDescription("White Smoke", 0xFFF5F5F5u, ColorDataType.Preset)]
        WhiteSmoke = 138,
        [XEnum("yellow")]
        [ColorDescription("Yellow", 0xFFFFFF00u, ColorDataType.Preset)]
        Yellow = 139,
        /// <summary>
        /// YellowGreen is the last preset. The Scheme range begins directly after it at 141.
        /// </summary>
        [XEnum("yellowGreen")]
        [ColorDescription("Yellow Green", 0xFF9ACD32u, ColorDataType.Preset)]
        YellowGreen = 140,
        /// <summary>
        /// This starts the Scheme range, 141 through 157, tagged ColorDataType.Scheme. Its tokens
        /// name theme slots rather than colors. The value on 'phClr' matches no other entry in the
        /// enum. It is also the only scheme entry that is not a dark, light, accent, hyperlink,
        /// background or text slot.
        /// </summary>
        [XEnum("phClr")]
        [ColorDescription("Style", 0xFF123456u, ColorDataType.Scheme)]
        ThemeStyle = 141,
        /// <summary>
        /// The default values of the scheme slots pair up as follows. Dark 1 and Text 1 share
        /// 0xFF000000. Light 1 and Background 1 share 0xFFFFFFFF. Dark 2 and Text 2 share
        /// 0xFF1F497D. Light 2 and Background 2 share 0xFFEEECE1. Looking a member up by its value
        /// cannot tell a dk/lt slot from its tx/bg partner.
        /// </summary>
        [XEnum("dk1")]
        [ColorDescription("Dark 1", 0xFF000000u, ColorDataType.Scheme)]
        ThemeDark1 = 142,
        [XEnum("lt1")]
        [ColorDescription("Light 1", 0xFFFFFFFFu, ColorDataType.Scheme)]
        ThemeLight1 = 143,
        [XEnum("dk2")]
        [ColorDescription("Dark 2", 0xFF1F497Du, ColorDataType.Scheme)]
        ThemeDark2 = 144,
        [XEnum("lt2")]
        [ColorDescription("Light 2", 0xFFEEECE1u, ColorDataType.Scheme)]
        ThemeLight2 = 145,
        /// <summary>
        /// There are six accent slots, accent1 through accent6, and each one has a value that
        /// differs from the other five.
        /// </summary>
        [XEnum("accent1")]
        [ColorDescription("Accent 1", 0xFF4F81BDu, ColorDataType.Scheme)]
        ThemeAccent1 = 146,
        [XEnum("accent2")]
        [ColorDescription("Accent 2", 0xFFC0504Du, ColorDataType.Scheme)]
        ThemeAccent2 = 147,
        [XEnum("accent3")]
        [ColorDescription("Accent 3", 0xFF9BBB59u, ColorDataType.Scheme)]
        ThemeAccent3 = 148,
        [XEnum("accent4")]
        [ColorDescription("Accent 4", 0xFF8064A2u, ColorDataType.Scheme)]
        ThemeAccent4 = 149,
        [XEnum("accent5")]
        [ColorDescription("Accent 5", 0xFF4BACC6u, ColorDataType.Scheme)]
        ThemeAccent5 = 150,
        [XEnum("accent6")]
        [ColorDescription("Accent 6", 0xFFF79646u, ColorDataType.Scheme)]
        ThemeAccent6 = 151,
        /// <summary>
        /// The hyperlink slot's value equals preset Blue, and the followed-hyperlink slot's
        /// 0xFF800080 equals preset Purple. These are still separate Scheme members, not aliases of
        /// the presets.
        /// </summary>
        [XEnum("hlink")]
        [ColorDescription("Hyperlink", 0xFF0000FFu, ColorDataType.Scheme)]
        ThemeHyperlink = 152,
        [XEnum("folHlink")]
        [ColorDescription("Followed Hyperlink", 0xFF800080u, ColorDataType.Scheme)]
        ThemeFollowedHyperlink = 153,
        /// <summary>
        /// 'bg1', 'tx1', 'bg2' and 'tx2' each have their own member. A token such as 'bg1'
        /// therefore resolves to ThemeBackground1, never to ThemeLight1, even though the two carry
        /// the same value.
        /// </summary>
        [XEnum("bg1")]
        [ColorDescription("Background 1", 0xFFFFFFFFu, ColorDataType.Scheme)]
        ThemeBackground1 = 154,
        [XEnum("tx1")]
        [ColorDescription("Text 1", 0xFF000000u, ColorDataType.Scheme)]
        ThemeText1 = 155,
        [XEnum("bg2")]
        [ColorDescription("Background 2", 0xFFEEECE1u, ColorDataType.Scheme)]
        ThemeBackground2 = 156,
        [XEnum("tx2")]
        [ColorDescription("Text 2", 0xFF1F497Du, ColorDataType.Scheme)]
        ThemeText2 = 157,
        /// <summary>
        /// This starts the System range, 158 through 187, and these are the only entries that set
        /// SystemName. The XML token and the SystemName are independent strings that often differ.
        /// For example, '3dDkShadow' is paired with 'ControlDarkDark', so neither string can be
        /// produced from the other by changing case or prefix.
        /// </summary>
        [XEnum("3dDkShadow")]
        [ColorDescription("3D Dark", 0xFF696969u, ColorDataType.System, SystemName = "ControlDarkDark")]
        System3DDark = 158,
        [XEnum("3dLight")]
        [ColorDescription("3D Light", 0xFFE3E3E3u, ColorDataType.System, SystemName = "ControlLight")]
        System3DLight = 159,
        /// <summary>
        /// In this entry the token and the SystemName differ only in the case of the first letter.
        /// Many of the entries below follow that pattern, but not all of them do.
        /// </summary>
        [XEnum("activeBorder")]
        [ColorDescription("Active Border", 0xFFB4B4B4u, ColorDataType.System, SystemName = "ActiveBorder")]
        SystemActiveBorder = 160,
        [XEnum("activeCaption")]
        [ColorDescription("Active Caption", 0xFF99B4D1u, ColorDataType.System, SystemName = "ActiveCaption")]
        SystemActiveCaption = 161,
        [XEnum("appWorkspace")]
        [ColorDescription("Application Workspace", 0xFFABABABu, ColorDataType.System, SystemName = "AppWorkspace")]
        SystemApplicationWorkspace = 162,
        /// <summary>
        /// 'background' is paired with SystemName 'Desktop', not 'Background'. It is also a
        /// different token from the scheme tokens 'bg1' and 'bg2'.
        /// </summary>
        [XEnum("background")]
        [ColorDescription("Background", 0xFF000000u, ColorDataType.System, SystemName = "Desktop")]
        SystemBackground = 163,
        [XEnum("btnFace")]
        [ColorDescription("Button Face", 0xFFF0F0F0u, ColorDataType.System, SystemName = "ButtonFace")]
        SystemButtonFace = 164,
        [XEnum("btnHighlight")]
        [ColorDescription("Button Highlight", 0xFFFFFFFFu, ColorDataType.System, SystemName = "ButtonHighlight")]
        SystemButtonHighlight = 165,
        [XEnum("btnShadow")]
        [ColorDescription("Button Shadow", 0xFFA0A0A0u, ColorDataType.System, SystemName = "ButtonShadow")]
        SystemButtonShadow = 166,
        /// <summary>
        /// 'btnText' is paired with 'ControlText', and 'captionText' just below is paired with
        /// 'ActiveCaptionText'. In neither case is the SystemName built from the token.
        /// </summary>
        [XEnum("btnText")]
        [ColorDescription("Button Text", 0xFF000000u, ColorDataType.System, SystemName = "ControlText")]
        SystemButtonText = 167,
        [XEnum("captionText")]
        [ColorDescription("Caption Text", 0xFF000000u, ColorDataType.System, SystemName = "ActiveCaptionText")]
        SystemCaptionText = 168,
        [XEnum("gradientActiveCaption")]
        [ColorDescription("Gradient Active Caption", 0xFFB9D1EAu, ColorDataType.System, SystemName = "GradientActiveCaption")]
        SystemGradientActiveCaption = 169,
        [XEnum("gradientInactiveCaption")]
        [ColorDescription("Gradient Inactive Caption", 0xFFD7E4F2u, ColorDataType.System, SystemName = "GradientInactiveCaption")]
        SystemGradientInactiveCaption = 170,
        [XEnum("grayText")]
        [ColorDescription("Gray Text", 0xFF6D6D6Du, ColorDataType.System, SystemName = "GrayText")]
        SystemGrayText = 171,
        /// <summary>
        /// Highlight and SystemMenuHighlight share the value 0xFF3399FF but have different
        /// SystemNames.
        /// </summary>
        [XEnum("highlight")]
        [ColorDescription("Highlight", 0xFF3399FFu, ColorDataType.System, SystemName = "Highlight")]
        SystemHighlight = 172,
        [XEnum("highlightText")]
        [ColorDescription("Highlight Text", 0xFFFFFFFFu, ColorDataType.System, SystemName = "HighlightText")]
        SystemHighlightText = 173,
        /// <summary>
        /// 'hotLight' is paired with SystemName 'HotTrack'.
        /// </summary>
        [XEnum("hotLight")]
        [ColorDescription("Hot Light", 0xFF0066CCu, ColorDataType.System, SystemName = "HotTrack")]
        SystemHotLight = 174,
        [XEnum("inactiveBorder")]
        [ColorDescription("Inactive Border", 0xFFF4F7FCu, ColorDataType.System, SystemName = "InactiveBorder")]
        SystemInactiveBorder = 175,
        [XEnum("inactiveCaption")]
        [ColorDescription("Inactive Caption", 0xFFBFCDDBu, ColorDataType.System, SystemName = "InactiveCaption")]
        SystemInactiveCaption = 176,
        [XEnum("inactiveCaptionText")]
        [ColorDescription("Inactive Caption Text", 0xFF434E54u, ColorDataType.System, SystemName = "InactiveCaptionText")]
        SystemInactiveCaptionText = 177,
        /// <summary>
        /// 'infoBk' is paired with SystemName 'Info'. The display name uses 'Back' instead of the
        /// token's 'Bk'.
        /// </summary>
        [XEnum("infoBk")]
        [ColorDescription("Info Back", 0xFFFFFFE1u, ColorDataType.System, SystemName = "Info")]
        SystemInfoBack = 178,
        [XEnum("infoText")]
        [ColorDescription("Info Text", 0xFF000000u, ColorDataType.System, SystemName = "InfoText")]
        SystemInfoText = 179,
        /// <summary>
        /// Menu, SystemMenuBar and SystemButtonFace all hold 0xFFF0F0F0, so only the member or its
        /// SystemName tells them apart.
        /// </summary>
        [XEnum("menu")]
        [ColorDescription("Menu", 0xFFF0F0F0u, ColorDataType.System, SystemName = "Menu")]
        SystemMenu = 180,
        [XEnum("menuBar")]
        [ColorDescription("Menu Bar", 0xFFF0F0F0u, ColorDataType.System, SystemName = "MenuBar")]
        SystemMenuBar = 181,
        [XEnum("menuHighlight")]
        [ColorDescription("Menu Highlight", 0xFF3399FFu, ColorDataType.System, SystemName = "MenuHighlight")]
        SystemMenuHighlight = 182,
        [XEnum("menuText")]
        [ColorDescription("Menu Text", 0xFF000000u, ColorDataType.System, SystemName = "MenuText")]
        SystemMenuText = 183,
        [XEnum("scrollBar")]
        [ColorDescription("Scroll Bar", 0xFFC8C8C8u, ColorDataType.System, SystemName = "ScrollBar")]
        SystemScrollBar = 184,
        /// <summary>
        /// This is another system entry whose value, 0xFFFFFFFF, repeats White and ThemeLight1.
        /// </summary>
        [XEnum("window")]
        [ColorDescription("Window", 0xFFFFFFFFu, ColorDataType.System, SystemName = "Window")]
        SystemWindow = 185,
        [XEnum("windowFrame")]
        [ColorDescription("Window Frame", 0xFF646464u, ColorDataType.System, SystemName = "WindowFrame")]
        SystemWindowFrame = 186,
        /// <summary>
        /// SystemWindowText is the highest value, 187. Since the numbers are written out
        /// explicitly, a new member added after it with 188 leaves every existing number unchanged.
        /// Its ColorDataType should match the range it joins.
        /// </summary>
        [XEnum("windowText")]
        [ColorDescription("Window Text", 0xFF000000u, ColorDataType.System, SystemName = "WindowText")]
        SystemWindowText = 187,
    }
}
