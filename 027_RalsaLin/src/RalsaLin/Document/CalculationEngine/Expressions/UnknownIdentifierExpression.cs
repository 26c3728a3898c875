using System;
using System.Collections.Generic;
using System.Text;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.Document.CalculationEngine.Expressions
{
	/// <summary>
	/// An identifier kept for printing. Evaluating it always throws, and its name is preserved so
	/// the formula text round-trips.
	/// </summary>
	internal sealed class UnknownIdentifierExpression : Expression
	{
		internal UnknownIdentifierExpression(string name)
		{
			this.Name = name;
		}

		#region Properties
		public override ExpressionType ExpressionType
		{
			// It reports as a reference, so the number helpers evaluate it with the caller's mode,
			// which throws.
			get { return ExpressionType.Reference; }
		}

		public string Name { get; }
		#endregion


		#region Methods
		public override object Evaluate(RalsaLin.CalculationEngine.ExpressionContext context)
		{
			throw new ApplicationException("Unknown identifier '" + this.Name + "'.");
		}

		public override IEnumerable<Expression> GetChildExpressions()
		{
			yield break;
		}

		public override Expression Optimize(RalsaLin.CalculationEngine.ExpressionContext context)
		{
			// Returned unchanged, so the error surfaces only when the expression is evaluated.
			return this;
		}

		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, RalsaLin.CalculationEngine.ExpressionContext context)
		{
			if (insertSpace && formatted) buffer.Append(' ');
			buffer.Append(this.Name);
		}
		#endregion
	}
}
