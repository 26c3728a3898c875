/*
 * Holds a constant value of any type, including null. ToString renders strings quoted, with inner
 * quotes doubled, IFormattable values through ExpressionParser.DefaultCulture, other objects
 * through their ToString, and null as nothing. Evaluation returns the stored value, and Optimize
 * returns the node itself.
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
	/// Represents a literal value.
	/// </summary>
	[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
	[SuppressMessage("Microsoft.Design", "CA1036:OverrideMethodsOnComparableTypes")]
	internal sealed class LiteralExpression : Expression
	{
		/// <summary>
		/// May hold null or any object; it is never converted.
		/// </summary>
		private readonly object value;

		/// <summary>
		/// Initializes a new instance of the LiteralExpression class.
		/// </summary>
		/// <param name="value">Value to be represented.</param>
		public LiteralExpression(object value)
		{
			this.value = value;
		}

		/// <inheritdoc />
		public override ExpressionType ExpressionType => ExpressionType.Literal;

		/// <inheritdoc />
		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, [CanBeNull] ExpressionContext context)
		{
			Debug.Assert(buffer != null, "buffer != null");

			if (insertSpace && formatted) {
				buffer.Append(' ');
			}

			// Null prints nothing beyond the optional leading space.
			if (value == null) {
				return;
			}

			var stringValue = value as string;
			if (stringValue != null) {
				buffer.Append('"');
				for (var i = 0; i < stringValue.Length; i++) {
					var c = stringValue[i];
					if (c == '"') {
						// Each quote is doubled, so He said "hi" prints as "He said ""hi""".
						buffer.Append('"');
					}

					buffer.Append(c);
				}
				buffer.Append('"');
				return;
			}

			var formattableValue = value as IFormattable;
			if (formattableValue != null) {
				// A null format with DefaultCulture, so for example 1.5 uses that culture's
				// decimal separator.
				buffer.Append(formattableValue.ToString(null, ExpressionParser.DefaultCulture));
				return;
			}

			buffer.Append(value.ToString());
		}

		/// <inheritdoc />
		public override object Evaluate([CanBeNull] ExpressionContext context)
		{
			return value;
		}

		public override IRange EvaluateAsRange([CanBeNull] ExpressionContext context)
		{
			// The value becomes a single-value range, with no expansion of arrays.
			return new SimpleRange(value);
		}

		/// <inheritdoc />
		public override Expression Optimize([CanBeNull] ExpressionContext context)
		{
			return this;
		}

		/// <inheritdoc />
		public override IEnumerable<Expression> GetChildExpressions()
		{
			yield break;
		}

		private bool Equals([NotNull] LiteralExpression other)
		{
			Debug.Assert(other != null, "other != null");

			// Uses object.Equals on the boxed values, so an int 1 and a double 1.0 are not equal.
			return Equals(value, other.value);
		}

		/// <inheritdoc />
		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		public override bool Equals([CanBeNull] object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			if (ReferenceEquals(this, obj)) return true;
			return obj is LiteralExpression && Equals((LiteralExpression)obj);
		}

		/// <inheritdoc />
		public override int GetHashCode()
		{
			unchecked {
				// A null value hashes to 0.
				return 47 * (value != null ? value.GetHashCode() : 0);
			}
		}
	}
}
