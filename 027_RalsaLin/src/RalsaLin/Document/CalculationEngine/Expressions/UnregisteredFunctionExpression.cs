/*
 * Stands in for a call to a function name that has no registration. It wraps the name and
 * parameters in a FunctionInfo with no implementation. Evaluate always throws an
 * ApplicationException naming the function, and Optimize returns the node unchanged.
 */
using RalsaLin.CalculationEngine;
using RalsaLin.CalculationEngine.Expressions;
using System;
using System.Collections.Generic;

namespace RalsaLin.Document.CalculationEngine.Expressions
{
	internal sealed class UnregisteredFunctionExpression : FunctionExpression
	{
		public UnregisteredFunctionExpression(string name, IList<Expression> parameters) 
			: base(new FunctionInfo(name, 0, int.MaxValue, null, false, ParametersInfo.Empty, null), parameters)
		{
		}

		public override object Evaluate(ExpressionContext context)
		{
			throw new ApplicationException("Function '" + this.Info.Name + "' is not registered.");
		}

		/// <summary>
		/// Returning itself keeps the call in the tree, so the error surfaces at evaluation.
		/// </summary>
		public override Expression Optimize(ExpressionContext context)
		{
			return this;
		}
	}
}
