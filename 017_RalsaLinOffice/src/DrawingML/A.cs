using RalsaLin.Office.Xml;
using RalsaLin.Office.Presentation;
using System.Reflection;


namespace RalsaLin.Office.DrawingML
{
	#region enums
	/// <summary>
	/// The member order gives each formula kind its numeric value, so inserting or reordering
	/// members shifts the values after it.
	/// </summary>
	enum AdjustGuideFormulaType
	{
		MultiplyDivide,
		AddSubtract,
		AddDivide,
		IfElse,
		AbsoluteValue,
		ArcTan,
		CosineArcTan,
		Cosine,
		MaximumValue,
		MinimumValue,
		Modulo,
		PinTo,
		SineArcTan,
		Sine,
		SquareRoot,
		Tangent,
		LiteralValue,
	}
	/// <summary>
	/// XY and Polar are the two handle kinds.
	/// </summary>
	enum AdjustHandleType
	{
		XY,
		Polar,
	}
	/// <summary>
	/// Values map to their XML codes through XEnum; Normal is the fallback, so a missing or unknown
	/// code reads as Normal.
	/// </summary>
	[Obfuscation] enum AdjustPathFillMode
	{
		/// <summary>This shading types specifies that normal shading should be applied to the fill of the shape.</summary>
		[XEnum("norm", IsFallback = true)] Normal,
		/// <summary>This shading types specifies that no shading should be applied to the fill of the shape.</summary>
		[XEnum("none")] None,
		/// <summary>This shading types specifies that the fill shading applied to the shape should be lightened.</summary>
		[XEnum("lighten")] Lighten,
		/// <summary>This shading types specifies that the fill shading applied to the shape should be lightened slightly.</summary>
		[XEnum("lightenLess")] LightenLess,
		/// <summary>This shading type specifies that the fill shading applied to the shape should be darkened.</summary>
		[XEnum("darken")] Darken,
		/// <summary>This shading type specifies that the fill shading applied to the shape should be darkened slightly.</summary>
		[XEnum("darkenLess")] DarkenLess,
	}
	/// <summary>
	/// Each member maps to its short XML code through XEnum, and renaming a member leaves its code
	/// unchanged.
	/// </summary>
	[Obfuscation] enum Alignment
	{
		[XEnum("ctr")] Center, [XEnum("t")] Top, [XEnum("b")] Bottom, [XEnum("l")] Left, [XEnum("r")] Right,
		[XEnum("tl")] TopLeft, [XEnum("tr")] TopRight, [XEnum("bl")] BottomLeft, [XEnum("br")] BottomRight
	}
	#endregion enumerators
}
