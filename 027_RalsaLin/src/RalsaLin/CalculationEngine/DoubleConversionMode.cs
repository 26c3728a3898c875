/*
 * Ways of converting values to double; the members take implicit values 0 to 6.
 */
namespace RalsaLin.CalculationEngine {
	internal enum DoubleConversionMode {
		Full,
		IgnoreString,
		NumbersOnly,
		NumbersOnlyZero,
		All,
		Text,
		NumberOnly,
	}
}
