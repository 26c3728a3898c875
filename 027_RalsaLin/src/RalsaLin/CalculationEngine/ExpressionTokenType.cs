/*
 * Token kinds made by the expression lexer; operators are grouped by kind, so add and subtract
 * share a single type.
 */
namespace RalsaLin.CalculationEngine {
	internal enum ExpressionTokenType {
		OperatorAddSub,
		OperatorMulDiv,
		OperatorPowMod,
		OperatorCompare,
		OperatorConcat,
		GroupOpen,
		GroupClose,
		ArrayOpen,
		ArrayClose,
		MultiDimensionalArraySeparator,
		ParameterSeparator,
		Literal,
		Identifier,
		ExpressionEnd
	}
}
