/*
 * Node kinds in a parsed expression tree, from literals to two-dimensional arrays.
 */
namespace RalsaLin.CalculationEngine.Expressions {
	internal enum ExpressionType {
		Literal,
		Unary,
		Binary,
		Group,
		Array,
		Function,
		Reference,
		TwoDimensionalArray,
	}
}
