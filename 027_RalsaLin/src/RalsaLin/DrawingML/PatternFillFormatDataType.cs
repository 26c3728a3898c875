/*
 * Lists the preset fill patterns, each tagged by Xml.XEnum with its DrawingML name and by a
 * Description with a readable label, such as dkHorz and Dark horizontal. Members are ordered by
 * their tag strings, not by meaning, and their numeric values are implicit, counting from Cross at
 * 0 to ZigZag at 53. Inserting or reordering a member shifts every value after it, which matters
 * wherever these numbers are stored or compared.
 */
using System.ComponentModel;

namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum PatternFillFormatDataType
    {
        /// <summary>
        /// Cross is first, so it is the value 0 that an uninitialized field of this type holds.
        /// </summary>
        [Xml.XEnum("cross")]
        [Description("Cross")]
        Cross,
        [Xml.XEnum("dashDnDiag")]
        [Description("Dashed downward diagonal")]
        DashedDownwardDiagonal,
        [Xml.XEnum("dashHorz")]
        [Description("Dashed horizontal")]
        DashedHorizontal,
        [Xml.XEnum("dashUpDiag")]
        [Description("Dashed upward diagonal")]
        DashedUpwardDiagonal,
        [Xml.XEnum("dashVert")]
        [Description("Dashed vertical")]
        DashedVertical,
        [Xml.XEnum("diagBrick")]
        [Description("Diagonal brick")]
        DiagonalBrick,
        [Xml.XEnum("diagCross")]
        [Description("Diagonal cross")]
        DiagonalCross,
        [Xml.XEnum("divot")]
        [Description("Divot")]
        Divot,
        /// <summary>
        /// Tag prefixes are spelled out in the member names: dk gives Dark, lt gives Light, nar
        /// gives Narrow, sm gives Small and wd gives Wide.
        /// </summary>
        [Xml.XEnum("dkDnDiag")]
        [Description("Dark downward diagonal")]
        DarkDownwardDiagonal,
        [Xml.XEnum("dkHorz")]
        [Description("Dark horizontal")]
        DarkHorizontal,
        [Xml.XEnum("dkUpDiag")]
        [Description("Dark upward diagonal")]
        DarkUpwardDiagonal,
        [Xml.XEnum("dkVert")]
        [Description("Dark vertical")]
        DarkVertical,
        [Xml.XEnum("dnDiag")]
        [Description("Downward diagonal")]
        DownwardDiagonal,
        [Xml.XEnum("dotDmnd")]
        [Description("Dotted diamond")]
        DottedDiamond,
        [Xml.XEnum("dotGrid")]
        [Description("Dotted grid")]
        DottedGrid,
        /// <summary>
        /// Horizontal at 15 and Vertical at 48 have no prefix; their light, dark, narrow and dashed
        /// forms are separate members.
        /// </summary>
        [Xml.XEnum("horz")]
        [Description("Horizontal")]
        Horizontal,
        [Xml.XEnum("horzBrick")]
        [Description("Horizontal brick")]
        HorizontalBrick,
        /// <summary>
        /// lgCheck and smCheck become LargeCheckerBoard and SmallCheckerBoard, and their labels say
        /// checker board.
        /// </summary>
        [Xml.XEnum("lgCheck")]
        [Description("Large checker board")]
        LargeCheckerBoard,
        [Xml.XEnum("lgConfetti")]
        [Description("Large confetti")]
        LargeConfetti,
        [Xml.XEnum("lgGrid")]
        [Description("Large grid")]
        LargeGrid,
        [Xml.XEnum("ltDnDiag")]
        [Description("Light downward diagonal")]
        LightDownwardDiagonal,
        [Xml.XEnum("ltHorz")]
        [Description("Light horizontal")]
        LightHorizontal,
        [Xml.XEnum("ltUpDiag")]
        [Description("Light upward diagonal")]
        LightUpwardDiagonal,
        [Xml.XEnum("ltVert")]
        [Description("Light vertical")]
        LightVertical,
        [Xml.XEnum("narHorz")]
        [Description("Narrow horizontal")]
        NarrowHorizontal,
        [Xml.XEnum("narVert")]
        [Description("Narrow vertical")]
        NarrowVertical,
        /// <summary>
        /// openDmnd is named OutlinedDiamond in both the member and its label.
        /// </summary>
        [Xml.XEnum("openDmnd")]
        [Description("Outlined diamond")]
        OutlinedDiamond,
        /// <summary>
        /// The percent patterns sort as text, so pct5 falls between pct40 and pct50.
        /// </summary>
        [Xml.XEnum("pct10")]
        [Description("10%")]
        Percent10,
        [Xml.XEnum("pct20")]
        [Description("20%")]
        Percent20,
        [Xml.XEnum("pct25")]
        [Description("25%")]
        Percent25,
        [Xml.XEnum("pct30")]
        [Description("30%")]
        Percent30,
        [Xml.XEnum("pct40")]
        [Description("40%")]
        Percent40,
        /// <summary>
        /// Percent5 therefore has the implicit value 32, above Percent10 at 27, so comparing these
        /// values does not follow the percentage.
        /// </summary>
        [Xml.XEnum("pct5")]
        [Description("5%")]
        Percent5,
        [Xml.XEnum("pct50")]
        [Description("50%")]
        Percent50,
        [Xml.XEnum("pct60")]
        [Description("60%")]
        Percent60,
        [Xml.XEnum("pct70")]
        [Description("70%")]
        Percent70,
        [Xml.XEnum("pct75")]
        [Description("75%")]
        Percent75,
        [Xml.XEnum("pct80")]
        [Description("80%")]
        Percent80,
        [Xml.XEnum("pct90")]
        [Description("90%")]
        Percent90,
        [Xml.XEnum("plaid")]
        [Description("Plaid")]
        Plaid,
        [Xml.XEnum("shingle")]
        [Description("Shingle")]
        Shingle,
        [Xml.XEnum("smCheck")]
        [Description("Small checker board")]
        SmallCheckerBoard,
        [Xml.XEnum("smConfetti")]
        [Description("Small confetti")]
        SmallConfetti,
        [Xml.XEnum("smGrid")]
        [Description("Small grid")]
        SmallGrid,
        [Xml.XEnum("solidDmnd")]
        [Description("Solid diamond")]
        SolidDiamond,
        [Xml.XEnum("sphere")]
        [Description("Sphere")]
        Sphere,
        [Xml.XEnum("trellis")]
        [Description("Trellis")]
        Trellis,
        [Xml.XEnum("upDiag")]
        [Description("Upward diagonal")]
        UpwardDiagonal,
        [Xml.XEnum("vert")]
        [Description("Vertical")]
        Vertical,
        [Xml.XEnum("wave")]
        [Description("Wave")]
        Wave,
        /// <summary>
        /// wdDnDiag and wdUpDiag sort before weave, so WideUpwardDiagonal is 51 and Weave is 52.
        /// </summary>
        [Xml.XEnum("wdDnDiag")]
        [Description("Wide downward diagonal")]
        WideDownwardDiagonal,
        [Xml.XEnum("wdUpDiag")]
        [Description("Wide upward diagonal")]
        WideUpwardDiagonal,
        [Xml.XEnum("weave")]
        [Description("Weave")]
        Weave,
        /// <summary>
        /// ZigZag is the last member, value 53, making 54 patterns in all.
        /// </summary>
        [Xml.XEnum("zigZag")]
        [Description("Zig zag")]
        ZigZag, 
    }
}
