/*
 * Names seventeen guide formula kinds, numbered 0 to 16 by declaration order, and, unlike its
 * sibling enums, none carries an XEnum token.
 */
namespace RalsaLin.DrawingML
{
	#region AdjustGuideFormulaType enum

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
		LiteralValue
	}

	#endregion
}
