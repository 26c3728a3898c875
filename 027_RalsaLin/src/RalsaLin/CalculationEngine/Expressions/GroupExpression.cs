/*
 * Represents parentheses around a single child expression. Printing wraps the child in "(" and
 * ")", and evaluation and range evaluation simply delegate to the child. Optimize discards the
 * group node entirely and returns the optimised child.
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
	/// <summary>
	/// Represents a grouped expression.
	/// </summary>
	[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
	[SuppressMessage("Microsoft.Design", "CA1036:OverrideMethodsOnComparableTypes")]
	internal sealed class GroupExpression : Expression
	{
		/// <summary>
		/// Initializes a new instance of the GroupExpression class.
		/// </summary>
		/// <param name="child">Grouped expression.</param>
		public GroupExpression([NotNull] Expression child)
		{
			if (child == null) {
				// The parameter name is passed as a literal string, matching the constructor's
				// parameter "child".
				throw new ArgumentNullException("child");
			}

			Child = child;
		}

		/// <summary>
		/// Gets the grouped expression.
		/// </summary>
		[NotNull]
		public Expression Child { get; private set; }

		/// <inheritdoc />
		public override ExpressionType ExpressionType => ExpressionType.Group;

		/// <inheritdoc />
		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, [CanBeNull] ExpressionContext context)
		{
			Debug.Assert(buffer != null, "buffer != null");

			// A space is inserted only before "(", never inside the parentheses.
			if (insertSpace && formatted) {
				buffer.Append(' ');
			}

			buffer.Append('(');
			// The child is told not to insert a space, so output reads "(x" rather than "( x".
			Child.ToString(buffer, false, formatted, context);
			buffer.Append(')');
		}

		/// <inheritdoc />
		public override object Evaluate([CanBeNull] ExpressionContext context)
		{
			return Child.Evaluate(context);
		}

		public override IRange EvaluateAsRange([CanBeNull] ExpressionContext context)
		{
			return Child.EvaluateAsRange(context);
		}

		/// <inheritdoc />
		public override Expression Optimize(ExpressionContext context)
		{
			// The group node is dropped, so ToString on the optimised result no longer shows these
			// parentheses.
			return Child.Optimize(context);
		}

		/// <inheritdoc />
		public override IEnumerable<Expression> GetChildExpressions()
		{
			yield return Child;
		}

		private bool Equals([NotNull] GroupExpression other)
		{
			Debug.Assert(other != null, "other != null");

			// Groups are equal when their children are equal, and a group never equals its bare
			// child.
			return Equals(Child, other.Child);
		}

		/// <inheritdoc />
		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		public override bool Equals([CanBeNull] object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			if (ReferenceEquals(this, obj)) return true;
			return obj is GroupExpression && Equals((GroupExpression)obj);
		}

		/// <inheritdoc />
		public override int GetHashCode()
		{
			unchecked {
				// The multiplier 37 differs from the 47 used by LiteralExpression. For example, a
				// child hash of 2 gives 74 here.
				return 37 * Child.GetHashCode();
			}
		}
	}
}
