/*
 * Lists 187 preset shape geometries, each with an XEnum attribute from RalsaLin.Xml carrying the
 * shape's token string and a System.ComponentModel Description carrying a readable label. No
 * member sets an explicit value, so values run from 0 to 186 in declaration order. Any value
 * stored or compared as a number shifts when members are inserted, removed or reordered. The
 * member name, token and label are three separate strings that often disagree, so renaming a
 * member changes neither its token nor its label.
 */
using RalsaLin.Xml;
using System.ComponentModel;

namespace RalsaLin.DrawingML
{
	#region AdjustGeometryType enum

	/// <summary>
	/// No member here sets IsFallback, unlike AdjustPathFillMode. With no access modifier, this
	/// top-level enum is internal.
	/// </summary>
	enum AdjustGeometryType
	{
		/// <summary>
		/// Line is value 0, the default for an unassigned AdjustGeometryType. Its label "Straight
		/// Connector" is shared with StraightConnector (value 169), so the Description alone cannot
		/// tell the two apart.
		/// </summary>
		[XEnum("line")]
		[Description("Straight Connector")]
		Line,

		/// <summary>
		/// The token ends in 3 but the member has no number: bentConnector3 is ElbowConnector
		/// (value 1). The 2, 4 and 5 variants come much later as ElbowConnector2, ElbowConnector4
		/// and ElbowConnector5 (values 165 to 167), labelled "Bent Connector" rather than "Elbow
		/// Connector".
		/// </summary>
		[XEnum("bentConnector3")]
		[Description("Elbow Connector")]
		ElbowConnector,

		/// <summary>
		/// Likewise curvedConnector3 is the unnumbered CurvedConnector (value 2), while
		/// curvedConnector2, 4 and 5 appear later as CurvedConnector2, CurvedConnector4 and
		/// CurvedConnector5 (values 162 to 164).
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

		/// <summary>
		/// Tokens in this rectangle group abbreviate the corner treatment (snip1, snip2Same,
		/// snip2Diag, round1), and the member name spells it out. The group runs from value 5 here
		/// to RoundDiagonalCornerRectangle at 11.
		/// </summary>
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
		/// The token "ellipse" maps to Oval (value 12), labelled "Oval", and no member is named
		/// Ellipse.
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
		/// The token "pentagon" is RegularPentagon (value 18). The member named Pentagon (value 71)
		/// comes from "homePlate", so matching on the member name instead of the token picks the
		/// other shape.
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
		/// The token "corner" maps to LShape (value 29), whose label is "L-Shape" with a hyphen.
		/// </summary>
		[XEnum("corner")]
		[Description("L-Shape")]
		LShape,

		[XEnum("diagStripe")]
		[Description("Diagonal Stripe")]
		DiagonalStripe,

		/// <summary>
		/// The token "plus" is Cross (value 31). The member named Plus (value 80) comes from
		/// "mathPlus", so the two plus-like shapes differ in both name and value.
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
		/// The label holds literal double quotes, written as \" in the C# string. The token
		/// "noSmoking" maps to NoSymbol (value 37).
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

		/// <summary>
		/// The pair tokens put "Pair" last, while the members put "Double" first: bracketPair is
		/// DoubleBracket (value 47) and bracePair is DoubleBrace (48).
		/// </summary>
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

		/// <summary>
		/// The token "uturnArrow" has a lower-case t, but the member UTurnArrow capitalises it.
		/// </summary>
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
		/// The label "Pentagon" differs from RegularPentagon's "Regular Pentagon", so each
		/// Description stays distinct even though both contain the word.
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
		/// The math-prefixed tokens map to bare operator names, starting with Plus at value 80.
		/// Note the label "Division" for mathDivide, versus member names like Multiply.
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
		/// The token "flowChartInputOutput" maps to FlowchartData (value 89), following its label
		/// "Flowchart: Data" rather than the token.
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
		/// The token spells "Offpage" with a lower-case p, while the member is
		/// FlowchartOffPageConnector. Editing either string leaves the other unchanged.
		/// </summary>
		[XEnum("flowChartOffpageConnector")]
		[Description("Flowchart: Off-page Connector")]
		FlowchartOffPageConnector,

		/// <summary>
		/// The token "flowChartPunchedCard" becomes FlowchartCard (value 96), yet the next token,
		/// flowChartPunchedTape, keeps "PunchedTape" in its member name.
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
		/// The storage tokens name the medium, but these members follow the labels.
		/// flowChartOnlineStorage is FlowchartStoredData (108), flowChartMagneticTape is
		/// FlowchartSequentialAccessStorage (110) and flowChartMagneticDrum is
		/// FlowchartDirectAccessStorage (112). flowChartMagneticDisk stays FlowchartMagneticDisk
		/// (111).
		/// </summary>
		[XEnum("flowChartOnlineStorage")]
		[Description("Flowchart: Stored Data")]
		FlowchartStoredData,

		[XEnum("flowChartDelay")]
		[Description("Flowchart: Delay")]
		FlowchartDelay,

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
		/// The tokens irregularSeal1 and irregularSeal2 map to Explosion1 and Explosion2 (values
		/// 114 and 115).
		/// </summary>
		[XEnum("irregularSeal1")]
		[Description("Explosion 1")]
		Explosion1,

		[XEnum("irregularSeal2")]
		[Description("Explosion 2")]
		Explosion2,

		[XEnum("star4")]
		[Description("4-Point Star")]
		Star4Point,

		/// <summary>
		/// Star tokens put the point count after "star", and members insert "Point" after it. For
		/// example, star5 becomes Star5Point at value 117, counting from Star4Point at 116.
		/// </summary>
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
		/// The numeric suffix does not follow member order: "ribbon2" is UpRibbon (126) and the
		/// plain "ribbon" is DownRibbon (127). The same holds for ellipseRibbon2 as CurvedUpRibbon
		/// (128) and ellipseRibbon as CurvedDownRibbon (129).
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
		/// The wedge callout tokens drop the "wedge" prefix in their member names: wedgeRectCallout
		/// is RectangularCallout (134).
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
		/// Four token families of three map onto one LineCallout numbering: borderCallout,
		/// accentCallout, callout and accentBorderCallout become LineCalloutN,
		/// LineCalloutNAccentBar, LineCalloutNNoBorder and LineCalloutNBorderAndAccentBar. The bare
		/// callout token is the no-border form. Values run from 138 to 149.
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

		/// <summary>
		/// Action-button tokens drop the "Or", so actionButtonBackPrevious is
		/// ActionButtonBackOrPrevious (150). The member name follows the label.
		/// </summary>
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
		/// The token "actionButtonBlank" maps to ActionButtonCustom (161), labelled "Custom", not
		/// "Blank".
		/// </summary>
		[XEnum("actionButtonBlank")]
		[Description("Action Button: Custom")]
		ActionButtonCustom,

		/// <summary>
		/// These connector variants are appended after the action buttons rather than placed beside
		/// Line, ElbowConnector and CurvedConnector, so sorting by value does not keep the
		/// connector kinds together.
		/// </summary>
		[XEnum("curvedConnector2")]
		[Description("Curved Connector 2")]
		CurvedConnector2,

		[XEnum("curvedConnector4")]
		[Description("Curved Connector 4")]
		CurvedConnector4,

		[XEnum("curvedConnector5")]
		[Description("Curved Connector 5")]
		CurvedConnector5,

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
		/// The token "lineInv" is LineInverse (168), placed between the elbow connector variants
		/// and StraightConnector.
		/// </summary>
		[XEnum("lineInv")]
		[Description("Line Inverse")]
		LineInverse,

		[XEnum("straightConnector1")]
		[Description("Straight Connector")]
		StraightConnector,

		/// <summary>
		/// From ChartPlus (value 170) to the end, each member name is its token with the first
		/// letter upper-cased. The exception is FlowchartOfflineStorage, which also lowers the C of
		/// "flowChart".
		/// </summary>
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

		[XEnum("swooshArrow")]
		[Description("Swoosh Arrow")]
		SwooshArrow,

		[XEnum("upDownArrowCallout")]
		[Description("Up-Down Arrow Callout")]
		UpDownArrowCallout,

		/// <summary>
		/// This flowchart member sits at value 185, apart from the other flowchart members (values
		/// 86 to 113), so a flowchart test based on a value range would miss it.
		/// </summary>
		[XEnum("flowChartOfflineStorage")]
		[Description("Flowchart: Off-line Storage")]
		FlowchartOfflineStorage,

		/// <summary>
		/// LeftRightRibbon is the last member at value 186. A new member appended after it leaves
		/// every existing value unchanged.
		/// </summary>
		[XEnum("leftRightRibbon")]
		[Description("Left-Right Ribbon")]
		LeftRightRibbon
	}

	#endregion
}
