/*
 * Unary operators for expressions: plus, minus and percentage.
 */
namespace RalsaLin.CalculationEngine.Expressions {
	internal enum UnaryOperation {
		Positive,
		Negative,
		Percentage
	}

}
