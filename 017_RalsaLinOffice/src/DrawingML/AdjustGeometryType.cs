/*
 * Lists the DrawingML preset shape geometries, pairing each member with the token written in the
 * XML and with a human-readable label. The string given to XEnum on each member is the exact,
 * case-sensitive preset name as it appears in the markup. The Description attribute from
 * System.ComponentModel carries display text that can be read back through reflection. No member
 * sets an explicit value, so each takes its declaration position as its integer, starting at zero
 * with Line. Member names follow the labels rather than the tokens, so the two often differ and
 * one cannot be derived from the other.
 */
namespace RalsaLin.Office.DrawingML
{
    using Xml;
    using System.ComponentModel;

    /// <summary>
    /// Declared internal, so it stays out of the assembly's public surface, and its underlying type
    /// is the default int. Because every value is implicit, inserting or reordering a member shifts
    /// the number of each member after it, which matters to any code that stores or compares the
    /// numbers rather than the names or tokens.
    /// </summary>
    internal enum AdjustGeometryType
    {
        /// <summary>
        /// Line is value 0 and so also the default of an unset field or of
        /// default(AdjustGeometryType); an uninitialized value therefore reads as this line
        /// geometry, not as "no geometry". Its label is shared with StraightConnector further down.
        /// </summary>
        [XEnum("line")]
        [Description("Straight Connector")]
        Line,

        /// <summary>
        /// The token bentConnector3 maps to the unsuffixed ElbowConnector, while bentConnector2, 4
        /// and 5 are declared near the end as ElbowConnector2, ElbowConnector4 and ElbowConnector5;
        /// the word bent appears only in the token here.
        /// </summary>
        [XEnum("bentConnector3")]
        [Description("Elbow Connector")]
        ElbowConnector,

        /// <summary>
        /// Likewise curvedConnector3 is the unsuffixed CurvedConnector, and its numbered siblings
        /// 2, 4 and 5 sit near the end of the list.
        /// </summary>
        [XEnum("curvedConnector3")]
        [Description("Curved Connector")]
        CurvedConnector,

        [XEnum("rect")]
        [Description("Rectangle")]
        Rectangle,

        [XEnum("roundRect")]
        [Description("Rounded Rectangle")]
        RoundedRectangle,

        [XEnum("snip1Rect")]
        [Description("Snip Single Corner Rectangle")]
        SnipSingleCornerRectangle,

        [XEnum("snip2SameRect")]
        [Description("Snip Same Side Corner Rectangle")]
        SnipSameSideCornerRectangle,

        [XEnum("snip2DiagRect")]
        [Description("Snip Diagonal Corner Rectangle")]
        SnipDiagonalCornerRectangle,

        [XEnum("snipRoundRect")]
        [Description("Snip and Round Single Corner Rectangle")]
        SnipAndRoundSingleCornerRectangle,

        [XEnum("round1Rect")]
        [Description("Round Single Corner Rectangle")]
        RoundSingleCornerRectangle,

        [XEnum("round2SameRect")]
        [Description("Round Same Side Corner Rectangle")]
        RoundSameSideCornerRectangle,

        [XEnum("round2DiagRect")]
        [Description("Round Diagonal Corner Rectangle")]
        RoundDiagonalCornerRectangle,

        /// <summary>
        /// The token is ellipse while the member and label say Oval, so searching the code for
        /// Ellipse will not find this member.
        /// </summary>
        [XEnum("ellipse")]
        [Description("Oval")]
        Oval,

        [XEnum("triangle")]
        [Description("Isosceles Triangle")]
        IsoscelesTriangle,

        [XEnum("rtTriangle")]
        [Description("Right Triangle")]
        RightTriangle,

        [XEnum("parallelogram")]
        [Description("Parallelogram")]
        Parallelogram,

        [XEnum("trapezoid")]
        [Description("Trapezoid")]
        Trapezoid,

        [XEnum("diamond")]
        [Description("Diamond")]
        Diamond,

        /// <summary>
        /// The token pentagon belongs to RegularPentagon, not to the member named Pentagon, which
        /// carries the homePlate token further down; confusing the two swaps two different shapes.
        /// </summary>
        [XEnum("pentagon")]
        [Description("Regular Pentagon")]
        RegularPentagon,

        [XEnum("hexagon")]
        [Description("Hexagon")]
        Hexagon,

        [XEnum("heptagon")]
        [Description("Heptagon")]
        Heptagon,

        [XEnum("octagon")]
        [Description("Octagon")]
        Octagon,

        [XEnum("decagon")]
        [Description("Decagon")]
        Decagon,

        [XEnum("dodecagon")]
        [Description("Dodecagon")]
        Dodecagon,

        [XEnum("pie")]
        [Description("Pie")]
        Pie,

        [XEnum("chord")]
        [Description("Chord")]
        Chord,

        [XEnum("teardrop")]
        [Description("Teardrop")]
        Teardrop,

        [XEnum("frame")]
        [Description("Frame")]
        Frame,

        [XEnum("halfFrame")]
        [Description("Half Frame")]
        HalfFrame,

        /// <summary>
        /// The token corner is exposed as LShape, after its label.
        /// </summary>
        [XEnum("corner")]
        [Description("L-Shape")]
        LShape,

        [XEnum("diagStripe")]
        [Description("Diagonal Stripe")]
        DiagonalStripe,

        /// <summary>
        /// The token plus gives Cross; the member named Plus uses mathPlus instead, so the two
        /// plus-like names are distinct shapes.
        /// </summary>
        [XEnum("plus")]
        [Description("Cross")]
        Cross,

        [XEnum("plaque")]
        [Description("Plaque")]
        Plaque,

        [XEnum("can")]
        [Description("Can")]
        Can,

        [XEnum("cube")]
        [Description("Cube")]
        Cube,

        [XEnum("bevel")]
        [Description("Bevel")]
        Bevel,

        [XEnum("donut")]
        [Description("Donut")]
        Donut,

        /// <summary>
        /// The label contains escaped quotation marks, so the text read from this attribute
        /// includes the quotes around No, while the token is noSmoking.
        /// </summary>
        [XEnum("noSmoking")]
        [Description("\"No\" Symbol")]
        NoSymbol,

        [XEnum("blockArc")]
        [Description("Block Arc")]
        BlockArc,

        [XEnum("foldedCorner")]
        [Description("Folded Corner")]
        FoldedCorner,

        [XEnum("smileyFace")]
        [Description("Smiley Face")]
        SmileyFace,

        [XEnum("heart")]
        [Description("Heart")]
        Heart,

        [XEnum("lightningBolt")]
        [Description("Lightning Bolt")]
        LightningBolt,

        [XEnum("sun")]
        [Description("Sun")]
        Sun,

        [XEnum("moon")]
        [Description("Moon")]
        Moon,

        [XEnum("cloud")]
        [Description("Cloud")]
        Cloud,

        [XEnum("arc")]
        [Description("Arc")]
        Arc,

        [XEnum("bracketPair")]
        [Description("Double Bracket")]
        DoubleBracket,

        [XEnum("bracePair")]
        [Description("Double Brace")]
        DoubleBrace,

        [XEnum("leftBracket")]
        [Description("Left Bracket")]
        LeftBracket,

        [XEnum("rightBracket")]
        [Description("Right Bracket")]
        RightBracket,

        [XEnum("leftBrace")]
        [Description("Left Brace")]
        LeftBrace,

        [XEnum("rightBrace")]
        [Description("Right Brace")]
        RightBrace,

        [XEnum("rightArrow")]
        [Description("Right Arrow")]
        RightArrow,

        [XEnum("leftArrow")]
        [Description("Left Arrow")]
        LeftArrow,

        [XEnum("upArrow")]
        [Description("Up Arrow")]
        UpArrow,

        [XEnum("downArrow")]
        [Description("Down Arrow")]
        DownArrow,

        [XEnum("leftRightArrow")]
        [Description("Left-Right Arrow")]
        LeftRightArrow,

        [XEnum("upDownArrow")]
        [Description("Up-Down Arrow")]
        UpDownArrow,

        [XEnum("quadArrow")]
        [Description("Quad Arrow")]
        QuadArrow,

        [XEnum("leftRightUpArrow")]
        [Description("Left-Right-Up Arrow")]
        LeftRightUpArrow,

        [XEnum("bentArrow")]
        [Description("Bent Arrow")]
        BentArrow,

        [XEnum("uturnArrow")]
        [Description("U-Turn Arrow")]
        UTurnArrow,

        [XEnum("leftUpArrow")]
        [Description("Left-Up Arrow")]
        LeftUpArrow,

        [XEnum("bentUpArrow")]
        [Description("Bent-Up Arrow")]
        BentUpArrow,

        [XEnum("curvedRightArrow")]
        [Description("Curved Right Arrow")]
        CurvedRightArrow,

        [XEnum("curvedLeftArrow")]
        [Description("Curved Left Arrow")]
        CurvedLeftArrow,

        [XEnum("curvedUpArrow")]
        [Description("Curved Up Arrow")]
        CurvedUpArrow,

        [XEnum("curvedDownArrow")]
        [Description("Curved Down Arrow")]
        CurvedDownArrow,

        [XEnum("stripedRightArrow")]
        [Description("Striped Right Arrow")]
        StripedRightArrow,

        [XEnum("notchedRightArrow")]
        [Description("Notched Right Arrow")]
        NotchedRightArrow,

        /// <summary>
        /// Member Pentagon is the homePlate token; the token pentagon belongs to RegularPentagon
        /// above.
        /// </summary>
        [XEnum("homePlate")]
        [Description("Pentagon")]
        Pentagon,

        [XEnum("chevron")]
        [Description("Chevron")]
        Chevron,

        [XEnum("rightArrowCallout")]
        [Description("Right Arrow Callout")]
        RightArrowCallout,

        [XEnum("downArrowCallout")]
        [Description("Down Arrow Callout")]
        DownArrowCallout,

        [XEnum("leftArrowCallout")]
        [Description("Left Arrow Callout")]
        LeftArrowCallout,

        [XEnum("upArrowCallout")]
        [Description("Up Arrow Callout")]
        UpArrowCallout,

        [XEnum("leftRightArrowCallout")]
        [Description("Left-Right Arrow Callout")]
        LeftRightArrowCallout,

        [XEnum("quadArrowCallout")]
        [Description("Quad Arrow Callout")]
        QuadArrowCallout,

        [XEnum("circularArrow")]
        [Description("Circular Arrow")]
        CircularArrow,

        /// <summary>
        /// The math tokens all carry a math prefix that the member names drop, so Plus through
        /// NotEqual are written as mathPlus through mathNotEqual, and mathDivide becomes Division.
        /// </summary>
        [XEnum("mathPlus")]
        [Description("Plus")]
        Plus,

        [XEnum("mathMinus")]
        [Description("Minus")]
        Minus,

        [XEnum("mathMultiply")]
        [Description("Multiply")]
        Multiply,

        [XEnum("mathDivide")]
        [Description("Division")]
        Division,

        [XEnum("mathEqual")]
        [Description("Equal")]
        Equal,

        [XEnum("mathNotEqual")]
        [Description("Not Equal")]
        NotEqual,

        /// <summary>
        /// Member names spell Flowchart with a lowercase c, while each token uses flowChart with a
        /// capital C; the token casing must be kept exactly, since XML names are case-sensitive.
        /// </summary>
        [XEnum("flowChartProcess")]
        [Description("Flowchart: Process")]
        FlowchartProcess,

        [XEnum("flowChartAlternateProcess")]
        [Description("Flowchart: Alternate Process")]
        FlowchartAlternateProcess,

        [XEnum("flowChartDecision")]
        [Description("Flowchart: Decision")]
        FlowchartDecision,

        /// <summary>
        /// The token flowChartInputOutput is named after its label, Data, not after the token.
        /// </summary>
        [XEnum("flowChartInputOutput")]
        [Description("Flowchart: Data")]
        FlowchartData,

        [XEnum("flowChartPredefinedProcess")]
        [Description("Flowchart: Predefined Process")]
        FlowchartPredefinedProcess,

        [XEnum("flowChartInternalStorage")]
        [Description("Flowchart: Internal Storage")]
        FlowchartInternalStorage,

        [XEnum("flowChartDocument")]
        [Description("Flowchart: Document")]
        FlowchartDocument,

        /// <summary>
        /// The token spells Multidocument with a lowercase d, matching the member name.
        /// </summary>
        [XEnum("flowChartMultidocument")]
        [Description("Flowchart: Multidocument")]
        FlowchartMultidocument,

        [XEnum("flowChartTerminator")]
        [Description("Flowchart: Terminator")]
        FlowchartTerminator,

        [XEnum("flowChartPreparation")]
        [Description("Flowchart: Preparation")]
        FlowchartPreparation,

        [XEnum("flowChartManualInput")]
        [Description("Flowchart: Manual Input")]
        FlowchartManualInput,

        [XEnum("flowChartManualOperation")]
        [Description("Flowchart: Manual Operation")]
        FlowchartManualOperation,

        [XEnum("flowChartConnector")]
        [Description("Flowchart: Connector")]
        FlowchartConnector,

        /// <summary>
        /// The token writes Offpage with a lowercase p, while the member capitalizes it as OffPage;
        /// editing one to match the other changes either the XML token or the C# name.
        /// </summary>
        [XEnum("flowChartOffpageConnector")]
        [Description("Flowchart: Off-page Connector")]
        FlowchartOffPageConnector,

        /// <summary>
        /// The token flowChartPunchedCard becomes FlowchartCard, following the label.
        /// </summary>
        [XEnum("flowChartPunchedCard")]
        [Description("Flowchart: Card")]
        FlowchartCard,

        [XEnum("flowChartPunchedTape")]
        [Description("Flowchart: Punched Tape")]
        FlowchartPunchedTape,

        [XEnum("flowChartSummingJunction")]
        [Description("Flowchart: Summing Junction")]
        FlowchartSummingJunction,

        [XEnum("flowChartOr")]
        [Description("Flowchart: Or")]
        FlowchartOr,

        [XEnum("flowChartCollate")]
        [Description("Flowchart: Collate")]
        FlowchartCollate,

        [XEnum("flowChartSort")]
        [Description("Flowchart: Sort")]
        FlowchartSort,

        [XEnum("flowChartExtract")]
        [Description("Flowchart: Extract")]
        FlowchartExtract,

        [XEnum("flowChartMerge")]
        [Description("Flowchart: Merge")]
        FlowchartMerge,

        /// <summary>
        /// The token flowChartOnlineStorage is exposed as FlowchartStoredData.
        /// </summary>
        [XEnum("flowChartOnlineStorage")]
        [Description("Flowchart: Stored Data")]
        FlowchartStoredData,

        [XEnum("flowChartDelay")]
        [Description("Flowchart: Delay")]
        FlowchartDelay,

        /// <summary>
        /// The magnetic-tape token is named SequentialAccessStorage after its label, and the
        /// magnetic-drum token two entries down is named DirectAccessStorage; the magnetic-disk
        /// token between them keeps its own wording.
        /// </summary>
        [XEnum("flowChartMagneticTape")]
        [Description("Flowchart: Sequential Access Storage")]
        FlowchartSequentialAccessStorage,

        [XEnum("flowChartMagneticDisk")]
        [Description("Flowchart: Magnetic Disk")]
        FlowchartMagneticDisk,

        [XEnum("flowChartMagneticDrum")]
        [Description("Flowchart: Direct Access Storage")]
        FlowchartDirectAccessStorage,

        [XEnum("flowChartDisplay")]
        [Description("Flowchart: Display")]
        FlowchartDisplay,

        /// <summary>
        /// The irregularSeal1 and irregularSeal2 tokens are exposed as Explosion1 and Explosion2.
        /// </summary>
        [XEnum("irregularSeal1")]
        [Description("Explosion 1")]
        Explosion1,

        [XEnum("irregularSeal2")]
        [Description("Explosion 2")]
        Explosion2,

        /// <summary>
        /// Each star token is star followed by the point count, and the member appends Point to
        /// that count, for example star10 for Star10Point.
        /// </summary>
        [XEnum("star4")]
        [Description("4-Point Star")]
        Star4Point,

        [XEnum("star5")]
        [Description("5-Point Star")]
        Star5Point,

        [XEnum("star6")]
        [Description("6-Point Star")]
        Star6Point,

        [XEnum("star7")]
        [Description("7-Point Star")]
        Star7Point,

        [XEnum("star8")]
        [Description("8-Point Star")]
        Star8Point,

        [XEnum("star10")]
        [Description("10-Point Star")]
        Star10Point,

        [XEnum("star12")]
        [Description("12-Point Star")]
        Star12Point,

        [XEnum("star16")]
        [Description("16-Point Star")]
        Star16Point,

        [XEnum("star24")]
        [Description("24-Point Star")]
        Star24Point,

        [XEnum("star32")]
        [Description("32-Point Star")]
        Star32Point,

        /// <summary>
        /// Here the suffix 2 in the token marks the up ribbon and the plain ribbon token is the
        /// down ribbon; the curved pair below follows the same pattern with ellipseRibbon2 and
        /// ellipseRibbon.
        /// </summary>
        [XEnum("ribbon2")]
        [Description("Up Ribbon")]
        UpRibbon,

        [XEnum("ribbon")]
        [Description("Down Ribbon")]
        DownRibbon,

        [XEnum("ellipseRibbon2")]
        [Description("Curved Up Ribbon")]
        CurvedUpRibbon,

        [XEnum("ellipseRibbon")]
        [Description("Curved Down Ribbon")]
        CurvedDownRibbon,

        [XEnum("verticalScroll")]
        [Description("Vertical Scroll")]
        VerticalScroll,

        [XEnum("horizontalScroll")]
        [Description("Horizontal Scroll")]
        HorizontalScroll,

        [XEnum("wave")]
        [Description("Wave")]
        Wave,

        [XEnum("doubleWave")]
        [Description("Double Wave")]
        DoubleWave,

        /// <summary>
        /// The wedge prefix of these three callout tokens is dropped: wedgeRectCallout,
        /// wedgeRoundRectCallout and wedgeEllipseCallout become RectangularCallout,
        /// RoundedRectangularCallout and OvalCallout.
        /// </summary>
        [XEnum("wedgeRectCallout")]
        [Description("Rectangular Callout")]
        RectangularCallout,

        [XEnum("wedgeRoundRectCallout")]
        [Description("Rounded Rectangular Callout")]
        RoundedRectangularCallout,

        [XEnum("wedgeEllipseCallout")]
        [Description("Oval Callout")]
        OvalCallout,

        [XEnum("cloudCallout")]
        [Description("Cloud Callout")]
        CloudCallout,

        /// <summary>
        /// The twelve line-callout members come in four families of three: borderCallout is the
        /// plain LineCallout, accentCallout adds AccentBar, callout adds NoBorder and
        /// accentBorderCallout adds BorderAndAccentBar, each numbered 1 to 3 exactly as its token
        /// is.
        /// </summary>
        [XEnum("borderCallout1")]
        [Description("Line Callout 1")]
        LineCallout1,

        [XEnum("borderCallout2")]
        [Description("Line Callout 2")]
        LineCallout2,

        [XEnum("borderCallout3")]
        [Description("Line Callout 3")]
        LineCallout3,

        [XEnum("accentCallout1")]
        [Description("Line Callout 1 (Accent Bar)")]
        LineCallout1AccentBar,

        [XEnum("accentCallout2")]
        [Description("Line Callout 2 (Accent Bar)")]
        LineCallout2AccentBar,

        [XEnum("accentCallout3")]
        [Description("Line Callout 3 (Accent Bar)")]
        LineCallout3AccentBar,

        [XEnum("callout1")]
        [Description("Line Callout 1 (No Border)")]
        LineCallout1NoBorder,

        [XEnum("callout2")]
        [Description("Line Callout 2 (No Border)")]
        LineCallout2NoBorder,

        [XEnum("callout3")]
        [Description("Line Callout 3 (No Border)")]
        LineCallout3NoBorder,

        [XEnum("accentBorderCallout1")]
        [Description("Line Callout 1 (Border and Accent Bar)")]
        LineCallout1BorderAndAccentBar,

        [XEnum("accentBorderCallout2")]
        [Description("Line Callout 2 (Border and Accent Bar)")]
        LineCallout2BorderAndAccentBar,

        [XEnum("accentBorderCallout3")]
        [Description("Line Callout 3 (Border and Accent Bar)")]
        LineCallout3BorderAndAccentBar,

        [XEnum("actionButtonBackPrevious")]
        [Description("Action Button: Back or Previous")]
        ActionButtonBackOrPrevious,

        [XEnum("actionButtonForwardNext")]
        [Description("Action Button: Forward or Next")]
        ActionButtonForwardOrNext,

        [XEnum("actionButtonBeginning")]
        [Description("Action Button: Beginning")]
        ActionButtonBeginning,

        [XEnum("actionButtonEnd")]
        [Description("Action Button: End")]
        ActionButtonEnd,

        [XEnum("actionButtonHome")]
        [Description("Action Button: Home")]
        ActionButtonHome,

        [XEnum("actionButtonInformation")]
        [Description("Action Button: Information")]
        ActionButtonInformation,

        [XEnum("actionButtonReturn")]
        [Description("Action Button: Return")]
        ActionButtonReturn,

        [XEnum("actionButtonMovie")]
        [Description("Action Button: Movie")]
        ActionButtonMovie,

        [XEnum("actionButtonDocument")]
        [Description("Action Button: Document")]
        ActionButtonDocument,

        [XEnum("actionButtonSound")]
        [Description("Action Button: Sound")]
        ActionButtonSound,

        [XEnum("actionButtonHelp")]
        [Description("Action Button: Help")]
        ActionButtonHelp,

        /// <summary>
        /// The token actionButtonBlank is named ActionButtonCustom after its label, not Blank.
        /// </summary>
        [XEnum("actionButtonBlank")]
        [Description("Action Button: Custom")]
        ActionButtonCustom,

        [XEnum("curvedConnector2")]
        [Description("Curved Connector 2")]
        CurvedConnector2,

        [XEnum("curvedConnector4")]
        [Description("Curved Connector 4")]
        CurvedConnector4,

        [XEnum("curvedConnector5")]
        [Description("Curved Connector 5")]
        CurvedConnector5,

        /// <summary>
        /// These labels say Bent Connector while the member names say Elbow, unlike ElbowConnector
        /// above, whose label reads Elbow Connector.
        /// </summary>
        [XEnum("bentConnector2")]
        [Description("Bent Connector 2")]
        ElbowConnector2,

        [XEnum("bentConnector4")]
        [Description("Bent Connector 4")]
        ElbowConnector4,

        [XEnum("bentConnector5")]
        [Description("Bent Connector 5")]
        ElbowConnector5,

        /// <summary>
        /// The token lineInv is exposed as LineInverse.
        /// </summary>
        [XEnum("lineInv")]
        [Description("Line Inverse")]
        LineInverse,

        /// <summary>
        /// Shares the label Straight Connector with Line at value 0 but writes a different token,
        /// straightConnector1, so going from the label back to a member cannot tell the two apart
        /// and the token is needed to choose.
        /// </summary>
        [XEnum("straightConnector1")]
        [Description("Straight Connector")]
        StraightConnector,

        [XEnum("chartPlus")]
        [Description("Chart Plus")]
        ChartPlus,

        [XEnum("chartStar")]
        [Description("Chart Star")]
        ChartStar,

        [XEnum("chartX")]
        [Description("Chart X")]
        ChartX,

        [XEnum("cornerTabs")]
        [Description("Corner Tabs")]
        CornerTabs,

        [XEnum("funnel")]
        [Description("Funnel")]
        Funnel,

        [XEnum("gear6")]
        [Description("Gear 6")]
        Gear6,

        [XEnum("gear9")]
        [Description("Gear 9")]
        Gear9,

        [XEnum("nonIsoscelesTrapezoid")]
        [Description("Non-Isosceles Trapezoid")]
        NonIsoscelesTrapezoid,

        [XEnum("pieWedge")]
        [Description("Pie Wedge")]
        PieWedge,

        [XEnum("plaqueTabs")]
        [Description("Plaque Tabs")]
        PlaqueTabs,

        [XEnum("squareTabs")]
        [Description("Square Tabs")]
        SquareTabs,

        [XEnum("leftCircularArrow")]
        [Description("Left Circular Arrow")]
        LeftCircularArrow,

        [XEnum("leftRightCircularArrow")]
        [Description("Left-Right Circular Arrow")]
        LeftRightCircularArrow,

        /// <summary>
        /// Swoosh and the circular arrows here are declared apart from the arrows above, so arrow
        /// members do not occupy one continuous range of values and cannot be tested by a simple
        /// range check.
        /// </summary>
        [XEnum("swooshArrow")]
        [Description("Swoosh Arrow")]
        SwooshArrow,

        /// <summary>
        /// The token upDownArrowCallout is declared apart from the other arrow callouts, so its
        /// value does not follow QuadArrowCallout.
        /// </summary>
        [XEnum("upDownArrowCallout")]
        [Description("Up-Down Arrow Callout")]
        UpDownArrowCallout,

        /// <summary>
        /// The token flowChartOfflineStorage sits apart from the other flowchart members, so those
        /// members likewise do not form one contiguous block of values.
        /// </summary>
        [XEnum("flowChartOfflineStorage")]
        [Description("Flowchart: Off-line Storage")]
        FlowchartOfflineStorage,

        /// <summary>
        /// The last member takes the highest implicit value; appending new members after it is the
        /// only way to add one without shifting the numbers of those already declared. The trailing
        /// comma is legal in a C# enum.
        /// </summary>
        [XEnum("leftRightRibbon")]
        [Description("Left-Right Ribbon")]
        LeftRightRibbon,
    }
}
