/*
 * Wraps a delegate that is called again on every evaluation, print and equality check. The node
 * reports itself as a literal, but its value is produced only when asked for. FunctionExpression
 * uses it with a delegate that rethrows a captured exception, so the error surfaces only when that
 * value is evaluated.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Text;
using JetBrains.Annotations;
using RalsaLin.CalculationEngine.Ranges;

namespace RalsaLin.CalculationEngine.Expressions
{
	[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
	[SuppressMessage("Microsoft.Design", "CA1036:OverrideMethodsOnComparableTypes")]
	internal class FuncExpression : Expression
	{
		/// <summary>
		/// Nothing is cached here, so a delegate that throws will throw on every call.
		/// </summary>
		private readonly Func<object> value;

		public FuncExpression([NotNull] Func<object> value)
		{
			Debug.Assert(value != null);

			this.value = value;
		}

		public override ExpressionType ExpressionType => ExpressionType.Literal;

		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, [CanBeNull] ExpressionContext context)
		{
			// Printing goes through a temporary LiteralExpression, so the current value is quoted
			// and formatted exactly like a real literal.
			new LiteralExpression(value()).ToString(buffer, insertSpace, formatted, context);
		}
	
		public override object Evaluate([CanBeNull] ExpressionContext context)
		{
			return value();
		}

		public override IRange EvaluateAsRange([CanBeNull] ExpressionContext context)
		{
			return new SimpleRange(value());
		}

		public override Expression Optimize([CanBeNull] ExpressionContext context)
		{
			return this;
		}

		public override IEnumerable<Expression> GetChildExpressions()
		{
			yield break;
		}

		private bool Equals([NotNull] FuncExpression other)
		{
			// Two instances are equal when their delegates currently return values that
			// object.Equals considers equal.
			return Equals(value(), other.value());
		}

		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		public override bool Equals([CanBeNull] object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			if (ReferenceEquals(this, obj)) return true;
			return obj is FuncExpression && Equals((FuncExpression)obj);
		}

		public override int GetHashCode()
		{
			unchecked {
				return 47 * (value() != null ? value().GetHashCode() : 0);
			}
		}
	}
}
