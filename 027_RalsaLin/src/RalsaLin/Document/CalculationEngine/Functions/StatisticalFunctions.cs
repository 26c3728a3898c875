using System.Collections.Generic;
using RalsaLin.CalculationEngine;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.Document.CalculationEngine.Functions
{
	internal static class StatisticalFunctions
	{
		public static void RegisterAll(ExpressionParser parser)
		{
			parser.RegisterFunction("AVERAGE", 1, 255, Average, ParametersInfo.Empty, null);
			parser.RegisterFunction("COUNT", 1, 255, Count, ParametersInfo.Empty, null);
			parser.RegisterFunction("PRODUCT", 1, 255, Product, ParametersInfo.Empty, null);
		}

		public static object Average(IList<Expression> parameters, ExpressionContext context)
		{
			// Mean throws when no numeric value is found, so AVERAGE over empty or non-numeric
			// references fails rather than returning 0.
			return Utilities.Mean(Utilities.GetNumberValues(parameters, context, true));
		}

		public static object Count(IList<Expression> parameters, ExpressionContext context)
		{
			// Only values that convert under NumberOnly for references are counted.
			return Utilities.GetNumberValues(parameters, context, true).Count;
		}

		public static object Product(IList<Expression> parameters, ExpressionContext context)
		{
			IList<double> numbers = Utilities.GetNumberValues(parameters, context, true);
			// PRODUCT with no numeric values gives 1.
			double product = 1;
			foreach (double num in numbers)
			{
				product *= num;
			}
			return product;
		}
	}
}
