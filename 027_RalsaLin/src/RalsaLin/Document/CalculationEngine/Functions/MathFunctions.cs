using System;
using System.Collections.Generic;
using RalsaLin.CalculationEngine;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.Document.CalculationEngine.Functions
{
	internal static class MathFunctions
	{
		public static void RegisterAll(ExpressionParser parser)
		{
			parser.RegisterFunction("ABS", 1, Abs, ParametersInfo.Empty, null);
			parser.RegisterFunction("INT", 1, IntConvert, ParametersInfo.Empty, null);
			parser.RegisterFunction("MAX", 1, 255, Max, ParametersInfo.Empty, null);
			parser.RegisterFunction("MIN", 1, 255, Min, ParametersInfo.Empty, null);
			parser.RegisterFunction("MOD", 2, Mod, ParametersInfo.Empty, null);
			parser.RegisterFunction("ROUND", 2, Round, ParametersInfo.Empty, null);
			parser.RegisterFunction("SIGN", 1, Sign, ParametersInfo.Empty, null);
			parser.RegisterFunction("SUM", 1, 255, Sum, ParametersInfo.Empty, null);
		}

		public static object Abs(IList<Expression> parameters, ExpressionContext context)
		{
			return Math.Abs(parameters[0].EvaluateAsDouble(context));
		}

		public static object IntConvert(IList<Expression> parameters, ExpressionContext context)
		{
			// This floors toward negative infinity rather than truncating, so INT(2.5) is 2 and
			// INT(-2.5) is -3.
			return (int)Math.Floor(parameters[0].EvaluateAsDouble(context));
		}

		public static object Max(IList<Expression> parameters, ExpressionContext context)
		{
			IList<double> list = Utilities.GetNumberValues(parameters, context, true);
			// With no numeric values the result is 0, not the double.MinValue seed.
			if (list.Count == 0) return 0;
			// The seed is the lowest double, so the first value always replaces it.
			double max = double.MinValue;
			foreach (double item in list)
			{
				if (item > max) max = item;
			}
			return max;
		}

		public static object Min(IList<Expression> parameters, ExpressionContext context)
		{
			IList<double> list = Utilities.GetNumberValues(parameters, context, true);
			// With no numeric values the result is 0, not the double.MaxValue seed.
			if (list.Count == 0) return 0;
			double min = double.MaxValue;
			foreach (double item in list)
			{
				if (item < min) min = item;
			}
			return min;
		}

		public static object Mod(IList<Expression> parameters, ExpressionContext context)
		{
			// The result is numerator minus divisor times the floor of their quotient, so it takes the divisor's sign.
			// MOD(-7, 3): -7 - 3*(-3) = 2, giving 2. MOD(7, -3): -2.
			double numerator = parameters[0].EvaluateAsDouble(context);
			double denominator = parameters[1].EvaluateAsDouble(context);
			bool isNegative = denominator < 0;
			// A zero divisor throws before any division takes place.
			if (denominator == 0) throw new ApplicationException("Divisor cannot be 0.");
			if (isNegative) numerator = -numerator;
			denominator = Math.Abs(denominator);
			numerator = numerator - denominator * (int)Math.Floor(numerator / denominator);
			return isNegative ? -numerator : numerator;
		}

		public static object Round(IList<Expression> parameters, ExpressionContext context)
		{
			double value = parameters[0].EvaluateAsDouble(context);
			// The digit count is truncated toward zero, so 1.9 becomes 1 and -1.9 becomes -1.
			int digits = (int)parameters[1].EvaluateAsDouble(context);
			if (digits >= 0)
			{
				// Midpoints round away from zero, so ROUND(2.5, 0) is 3 and ROUND(-2.5, 0) is -3.
				// Math.Round accepts at most 15 digits here.
				return Math.Round(value, digits, MidpointRounding.AwayFromZero);
			}
			else
			{
				// Negative digits round to tens, hundreds and so on. ROUND(1250, -2): the factor
				// is 100, 12.5 rounds to 13, and the result is 1300.
				digits = (int)Math.Pow(10, -digits);
				value = value / digits;
				return Math.Round(value, 0, MidpointRounding.AwayFromZero) * digits;
			}
		}

		public static object Sign(IList<Expression> parameters, ExpressionContext context)
		{
			// The result is the int -1, 0 or 1.
			return Math.Sign(parameters[0].EvaluateAsDouble(context));
		}

		public static object Sum(IList<Expression> parameters, ExpressionContext context)
		{
			// SUM with no numeric values gives 0.
			double sum = 0;
			foreach (double num in Utilities.GetNumberValues(parameters, context, true))
			{
				sum += num;
			}
			return sum;
		}
	}
}
