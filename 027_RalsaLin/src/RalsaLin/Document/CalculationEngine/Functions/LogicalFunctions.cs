using System.Collections.Generic;
using RalsaLin.CalculationEngine;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.Document.CalculationEngine.Functions
{
	internal static class LogicalFunctions
	{
		public static void RegisterAll(ExpressionParser parser)
		{
			// AND and OR are each registered with two arguments; NOT takes one.
			parser.RegisterFunction("AND", 2, And, ParametersInfo.Empty, null);
			parser.RegisterFunction("OR", 2, Or, ParametersInfo.Empty, null);
			parser.RegisterFunction("NOT", 1, Not, ParametersInfo.Empty, null);
			parser.RegisterFunction("TRUE", 0, 0, True, true, ParametersInfo.Empty, null);
			parser.RegisterFunction("FALSE", 0, 0, False, true, ParametersInfo.Empty, null);
		}

		public static object And(IList<Expression> parameters, ExpressionContext context)
		{
			// The && short-circuits, so when the first argument is false the second is never
			// evaluated and any error it would raise does not surface.
			return parameters[0].EvaluateAsBool(context) && parameters[1].EvaluateAsBool(context);
		}

		public static object Or(IList<Expression> parameters, ExpressionContext context)
		{
			// The || short-circuits, so when the first argument is true the second is never
			// evaluated.
			return parameters[0].EvaluateAsBool(context) || parameters[1].EvaluateAsBool(context);
		}

		public static object Not(IList<Expression> parameters, ExpressionContext context)
		{
			return !parameters[0].EvaluateAsBool(context);
		}

		public static object True(IList<Expression> parameters, ExpressionContext context)
		{
			return true;
		}

		public static object False(IList<Expression> parameters, ExpressionContext context)
		{
			return false;
		}
	}
}
