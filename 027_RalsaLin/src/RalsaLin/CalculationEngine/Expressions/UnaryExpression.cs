/*
 * Represents a prefix "+" or "-", or a postfix "%", applied to one operand. Evaluate routes
 * through the static Evaluate, which picks the arithmetic by operation. In an array formula, it
 * instead evaluates the operand as a range and maps the same operation over each value. Optimize
 * folds the node into a literal when the optimised operand is a literal.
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
	/// Represents a single number operation followed by a number.
	/// </summary>
	[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
	[SuppressMessage("Microsoft.Design", "CA1036:OverrideMethodsOnComparableTypes")]
	internal sealed class UnaryExpression : Expression
	{
		/// <summary>
		/// Initializes a new instance of the UnaryExpression class.
		/// </summary>
		/// <param name="operation">Expression operator.</param>
		/// <param name="operand">Expression operand.</param>
		public UnaryExpression(UnaryOperation operation, Expression operand)
		{
			Operation = operation;
			// No null check is made here, although Operand is marked as never null.
			Operand = operand;
		}

		/// <summary>
		/// Gets the expression operator.
		/// </summary>
		public UnaryOperation Operation { get; private set; }

		/// <summary>
		/// Gets the expression operand.
		/// </summary>
		[NotNull]
		public Expression Operand { get; private set; }

		/// <inheritdoc />
		public override ExpressionType ExpressionType => ExpressionType.Unary;

		/// <inheritdoc />
		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, [CanBeNull] ExpressionContext context)
		{
			Debug.Assert(buffer != null, "buffer != null");

			if (insertSpace && formatted) {
				buffer.Append(' ');
			}

			// Percentage adds nothing before the operand; its sign is written after it.
			switch (Operation) {
				case UnaryOperation.Positive:
					buffer.Append('+');
					break;

				case UnaryOperation.Negative:
					buffer.Append('-');
					break;
			}

			// The operand is told not to insert a space, so output reads "-x".
			Operand.ToString(buffer, false, formatted, context);

			if (Operation == UnaryOperation.Percentage) {
				// For example, a literal operand 5 with Percentage prints "5%".
				buffer.Append('%');
			}
		}

		/// <inheritdoc />
		[CanBeNull]
		public override object Evaluate([CanBeNull] ExpressionContext context)
		{
			// A null context is allowed and evaluates the operand as a single value, without
			// spilling.
			if (context != null && context.IsArrayFormula) {
				return EvaluateWithSpilling(context);
			}

			return Evaluate(Operand, Operation, context);
		}

		public object EvaluateWithSpilling(ExpressionContext context)
		{
			// Each value of the operand's range is wrapped in a LiteralExpression and evaluated
			// with the same operation.
			return RangeCalculator.Map(Operand.EvaluateAsRange(context), o => Evaluate(new LiteralExpression(o), Operation, context));
		}

		[CanBeNull]
		public static object Evaluate([NotNull] Expression operand, UnaryOperation operation, [CanBeNull] ExpressionContext context)
		{
			Debug.Assert(operand != null, "operand != null");

			switch (operation) {
				case UnaryOperation.Negative:
					// Negation always yields a double; an operand of 3 gives -3.0.
					return -operand.EvaluateAsDouble(context);

				case UnaryOperation.Positive:
					// Positive returns the operand's single value unchanged, without converting it
					// to a number.
					return operand.EvaluateAsSingleValue(context);

				case UnaryOperation.Percentage:
					// 50 with Percentage gives 0.5.
					return operand.EvaluateAsDouble(context) / 100.0;

				default:
					// Any other UnaryOperation value throws.
					throw new InvalidOperationException();
			}
		}

		/// <inheritdoc />
		public override Expression Optimize([CanBeNull] ExpressionContext context)
		{
			var operand = Operand.Optimize(context);
			// A literal operand lets the whole expression be evaluated with the given context and
			// stored as a LiteralExpression.
			return operand.ExpressionType != ExpressionType.Literal
				? new UnaryExpression(Operation, operand)
				: new LiteralExpression(Evaluate(context));
		}

		/// <inheritdoc />
		public override IEnumerable<Expression> GetChildExpressions()
		{
			yield return Operand;
		}

		private bool Equals([NotNull] UnaryExpression other)
		{
			Debug.Assert(other != null, "other != null");

			// Nodes are equal only when both the operation and the operand match.
			return Operation == other.Operation && Equals(Operand, other.Operand);
		}

		/// <inheritdoc />
		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		public override bool Equals([CanBeNull] object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			if (ReferenceEquals(this, obj)) return true;
			return obj is UnaryExpression && Equals((UnaryExpression)obj);
		}

		/// <inheritdoc />
		public override int GetHashCode()
		{
			// The operation is cast to int so that it is part of the combined hash.
			return HashCode.Combine((int)Operation, Operand.GetHashCode());
		}
	}
}
