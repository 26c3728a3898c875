/*
 * Lists the 54 pattern fill kinds, and each member carries an XEnum token and a Description
 * display text. Members are ordered by the text order of their XEnum tokens, not by their English
 * names, and their values count up from zero.
 */
namespace RalsaLin.Office.DrawingML
{
	using System.ComponentModel;
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies pattern fill format data types.
	/// </summary>
	[Obfuscation]
	enum PatternFillFormatDataType
	{
		/// <summary>
		/// Cross is 0 and each following member is one higher, so inserting, removing or reordering
		/// a member shifts the value of every member after it.
		/// </summary>
		[XEnum("cross")]
		[Description("Cross")]
		Cross,
		[XEnum("dashDnDiag")]
		[Description("Dashed downward diagonal")]
		DashedDownwardDiagonal,
		[XEnum("dashHorz")]
		[Description("Dashed horizontal")]
		DashedHorizontal,
		[XEnum("dashUpDiag")]
		[Description("Dashed upward diagonal")]
		DashedUpwardDiagonal,
		[XEnum("dashVert")]
		[Description("Dashed vertical")]
		DashedVertical,
		[XEnum("diagBrick")]
		[Description("Diagonal brick")]
		DiagonalBrick,
		[XEnum("diagCross")]
		[Description("Diagonal cross")]
		DiagonalCross,
		[XEnum("divot")]
		[Description("Divot")]
		Divot,
		/// <summary>
		/// Placed after Divot because its token starts with "dk", so DarkDownwardDiagonal is 8 even
		/// though "Dark" would sort before the Dashed members by name.
		/// </summary>
		[XEnum("dkDnDiag")]
		[Description("Dark downward diagonal")]
		DarkDownwardDiagonal,
		[XEnum("dkHorz")]
		[Description("Dark horizontal")]
		DarkHorizontal,
		[XEnum("dkUpDiag")]
		[Description("Dark upward diagonal")]
		DarkUpwardDiagonal,
		[XEnum("dkVert")]
		[Description("Dark vertical")]
		DarkVertical,
		[XEnum("dnDiag")]
		[Description("Downward diagonal")]
		DownwardDiagonal,
		[XEnum("dotDmnd")]
		[Description("Dotted diamond")]
		DottedDiamond,
		[XEnum("dotGrid")]
		[Description("Dotted grid")]
		DottedGrid,
		[XEnum("horz")]
		[Description("Horizontal")]
		Horizontal,
		[XEnum("horzBrick")]
		[Description("Horizontal brick")]
		HorizontalBrick,
		[XEnum("lgCheck")]
		[Description("Large checker board")]
		LargeCheckerBoard,
		[XEnum("lgConfetti")]
		[Description("Large confetti")]
		LargeConfetti,
		[XEnum("lgGrid")]
		[Description("Large grid")]
		LargeGrid,
		[XEnum("ltDnDiag")]
		[Description("Light downward diagonal")]
		LightDownwardDiagonal,
		[XEnum("ltHorz")]
		[Description("Light horizontal")]
		LightHorizontal,
		[XEnum("ltUpDiag")]
		[Description("Light upward diagonal")]
		LightUpwardDiagonal,
		[XEnum("ltVert")]
		[Description("Light vertical")]
		LightVertical,
		[XEnum("narHorz")]
		[Description("Narrow horizontal")]
		NarrowHorizontal,
		[XEnum("narVert")]
		[Description("Narrow vertical")]
		NarrowVertical,
		[XEnum("openDmnd")]
		[Description("Outlined diamond")]
		OutlinedDiamond,
		/// <summary>
		/// The percentage members follow token text order rather than numeric order, so Percent10
		/// is 27 and Percent5 comes later.
		/// </summary>
		[XEnum("pct10")]
		[Description("10%")]
		Percent10,
		[XEnum("pct20")]
		[Description("20%")]
		Percent20,
		[XEnum("pct25")]
		[Description("25%")]
		Percent25,
		[XEnum("pct30")]
		[Description("30%")]
		Percent30,
		[XEnum("pct40")]
		[Description("40%")]
		Percent40,
		/// <summary>
		/// Percent5 is 32, between Percent40 (31) and Percent50 (33), because "pct5" sorts after
		/// "pct40" and before "pct50" as text.
		/// </summary>
		[XEnum("pct5")]
		[Description("5%")]
		Percent5,
		[XEnum("pct50")]
		[Description("50%")]
		Percent50,
		[XEnum("pct60")]
		[Description("60%")]
		Percent60,
		[XEnum("pct70")]
		[Description("70%")]
		Percent70,
		[XEnum("pct75")]
		[Description("75%")]
		Percent75,
		[XEnum("pct80")]
		[Description("80%")]
		Percent80,
		[XEnum("pct90")]
		[Description("90%")]
		Percent90,
		[XEnum("plaid")]
		[Description("Plaid")]
		Plaid,
		[XEnum("shingle")]
		[Description("Shingle")]
		Shingle,
		[XEnum("smCheck")]
		[Description("Small checker board")]
		SmallCheckerBoard,
		[XEnum("smConfetti")]
		[Description("Small confetti")]
		SmallConfetti,
		[XEnum("smGrid")]
		[Description("Small grid")]
		SmallGrid,
		[XEnum("solidDmnd")]
		[Description("Solid diamond")]
		SolidDiamond,
		[XEnum("sphere")]
		[Description("Sphere")]
		Sphere,
		[XEnum("trellis")]
		[Description("Trellis")]
		Trellis,
		[XEnum("upDiag")]
		[Description("Upward diagonal")]
		UpwardDiagonal,
		[XEnum("vert")]
		[Description("Vertical")]
		Vertical,
		[XEnum("wave")]
		[Description("Wave")]
		Wave,
		/// <summary>
		/// The Wide members come before Weave because "wd" sorts before "we", making
		/// WideUpwardDiagonal 51 and Weave 52.
		/// </summary>
		[XEnum("wdDnDiag")]
		[Description("Wide downward diagonal")]
		WideDownwardDiagonal,
		[XEnum("wdUpDiag")]
		[Description("Wide upward diagonal")]
		WideUpwardDiagonal,
		[XEnum("weave")]
		[Description("Weave")]
		Weave,
		/// <summary>
		/// ZigZag is the last member, with value 53, since "zigZag" is the last token in the order.
		/// </summary>
		[XEnum("zigZag")]
		[Description("Zig zag")]
		ZigZag
	}
}
