/*
 * Values are grouped by tens: comparisons 0–5, arithmetic 10–15, concatenation 20.
 */
namespace RalsaLin.CalculationEngine.Expressions {
	internal enum BinaryOperation {
		Equal = 0,
		NotEqual = 1,
		Greater = 2,
		GreaterOrEqual = 3,
		Less = 4,
		LessOrEqual = 5,
		Add = 10,
		Subtract = 11,
		Multiply = 12,
		Divide = 13,
		Modulo = 14,
		Power = 15,
		Concat = 20,
	}
}
