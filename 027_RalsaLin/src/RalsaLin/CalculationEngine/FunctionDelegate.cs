/*
 * Calculation function signature: it takes parameter expressions and a context and returns a
 * result.
 */
using System.Collections.Generic;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.CalculationEngine {

	internal delegate object FunctionDelegate(IList<Expression> parameters, ExpressionContext context);

}
