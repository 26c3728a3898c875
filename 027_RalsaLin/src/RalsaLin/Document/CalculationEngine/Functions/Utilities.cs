using System;
using System.Collections.Generic;
using RalsaLin.CalculationEngine;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.Document.CalculationEngine.Functions
{
	internal static class Utilities
	{
		/// <summary>
		/// true selects NumberOnly and false selects Text; this mode applies only to reference
		/// arguments.
		/// </summary>
		public static IList<double> GetNumberValues(IList<Expression> parameters, ExpressionContext context, bool numbersOnly)
		{
			return GetNumberValues(parameters, context, numbersOnly ? DoubleConversionMode.NumberOnly : DoubleConversionMode.Text);
		}

		public static IList<double> GetNumberValues(IList<Expression> parameters, ExpressionContext context, DoubleConversionMode mode)
		{
			// Values from every argument are appended in argument order to one flat list.
			List<double> list = new List<double>();
			foreach (Expression param in parameters)
			{
				// References and functions written with parentheses use the caller's mode.
				// Functions with optional parentheses and all other expressions always convert in
				// Full mode.
				switch (param.ExpressionType)
				{
					case ExpressionType.Reference:
						ExpressionValueConvert.ToDoubleList(param.Evaluate(context), list, context, mode);
						break;
					case ExpressionType.Function:
						if (!((FunctionExpression)param).Info.OptionalParenthesis)
						{
							ExpressionValueConvert.ToDoubleList(param.Evaluate(context), list, context, mode);
						}
						else
						{
							ExpressionValueConvert.ToDoubleList(param.Evaluate(context), list, context, DoubleConversionMode.Full);
						}
						break;
					default:
						ExpressionValueConvert.ToDoubleList(param.Evaluate(context), list, context, DoubleConversionMode.Full);
						break;
				}
			}
			return list;
		}

		public static double Mean(IList<double> values)
		{
			// Empty input throws instead of dividing 0 by 0.
			if (values.Count == 0) throw new ApplicationException("Parameter 'values' cannot be empty.");
			double sum = 0;
			foreach (double value in values)
			{
				sum += value;
			}
			return sum / values.Count;
		}
	}
}
