/*
 * Represents an array literal made of rows of expressions. ToString prints it as "{a,b;c,d}",
 * using the culture's list separator inside a row and ";" between rows. Evaluate builds a jagged
 * object[][] by evaluating every element. EvaluateAsSingleValue picks the top-left value, and
 * EvaluateAsRange wraps the jagged array in a SimpleRange.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Text;
using JetBrains.Annotations;
using RalsaLin.CalculationEngine.Ranges;

namespace RalsaLin.CalculationEngine.Expressions
{
	/// <summary>
	/// Represents an two-dimensional array literal.
	/// </summary>
	[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
	[SuppressMessage("Microsoft.Design", "CA1036:OverrideMethodsOnComparableTypes")]
	internal class TwoDimensionalArrayExpression : Expression
	{
		/// <summary>
		/// Initializes a new instance of the TwoDimensionalArrayExpression class.
		/// </summary>
		/// <param name="elements">The array elements.</param>
		public TwoDimensionalArrayExpression([CanBeNull] IList<IList<Expression>> elements)
		{
			// With null elements, Elements stays null: Evaluate returns null and ToString prints
			// "{}".
			if (elements != null) {
				// Each row is wrapped in its own ReadOnlyCollection over the caller's list,
				// without copying the elements.
				Elements = new ReadOnlyCollection<ReadOnlyCollection<Expression>>(elements.Select(element => new ReadOnlyCollection<Expression>(element)).ToList());
			}
		}

		[CanBeNull]
		public ReadOnlyCollection<ReadOnlyCollection<Expression>> Elements { get; private set; }

		public override ExpressionType ExpressionType => ExpressionType.TwoDimensionalArray;

		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, [CanBeNull] ExpressionContext context)
		{
			Debug.Assert(buffer != null, "buffer != null");

			if (insertSpace && formatted) {
				buffer.Append(' ');
			}

			buffer.Append('{');

			if (Elements != null) {
				for (var i = 0; i < Elements.Count; i++) {
					for (var j = 0; j < Elements[i].Count; j++) {
						// A space is allowed only between items in the same row, not after the ";"
						// row separator.
						Elements[i][j].ToString(buffer, j > 0, formatted, context);
						if (j < Elements[i].Count - 1) {
							buffer.Append(ExpressionParser.DefaultCulture.TextInfo.ListSeparator);
						}
					}
					if (i < Elements.Count - 1) {
						// The row separator is always ";", whatever the culture.
						buffer.Append(";");
					}
				}
			}

			buffer.Append('}');
		}

		/// <inheritdoc />
		public override object Evaluate(ExpressionContext context)
		{
			if (Elements == null) {
				return null;
			}

			var evaluatedElements = new object[Elements.Count][];
			for (var i = 0; i < Elements.Count; i++) {
				// Each row is sized by its own count, so rows of different lengths are kept as
				// they are.
				evaluatedElements[i] = new object[Elements[i].Count];
				for (var j = 0; j < Elements[i].Count; j++) {
					evaluatedElements[i][j] = Elements[i][j].Evaluate(context);
				}
			}

			return evaluatedElements;
		}

		public override object EvaluateAsSingleValue(ExpressionContext context)
		{
			// The cast holds because Evaluate returns either an object[][] or null.
			var array = (object[][])Evaluate(context);

			// No rows or an empty first row gives null; otherwise {1,2;3,4} gives 1.
			if (array == null || array.Length == 0 || array[0].Length == 0) {
				return null;
			}

			return array[0][0];
		}

		public override IRange EvaluateAsRange([CanBeNull] ExpressionContext context)
		{
			// When Elements is null, the range is built from a null array.
			return new SimpleRange((object[][])Evaluate(context));
		}

		/// <inheritdoc />
		public override Expression Optimize([CanBeNull] ExpressionContext context)
		{
			// Elements are not optimised; the node is returned unchanged.
			return this;
		}

		/// <inheritdoc />
		public override IEnumerable<Expression> GetChildExpressions()
		{
			// Flattens row by row into a list, so {a,b;c} yields a, b, c.
			return Elements.SelectMany(x => x).ToList();
		}

		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		protected bool Equals([NotNull] TwoDimensionalArrayExpression other)
		{
			// The row collections are compared with object.Equals.
			return Equals(Elements, other.Elements);
		}

		/// <inheritdoc />
		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		public override bool Equals([CanBeNull] object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			if (ReferenceEquals(this, obj)) return true;
			if (obj.GetType() != GetType()) return false;
			return Equals((TwoDimensionalArrayExpression)obj);
		}

		/// <inheritdoc />
		public override int GetHashCode()
		{
			return Elements == null ? 0 : Elements.GetHashCode();
		}
	}
}
