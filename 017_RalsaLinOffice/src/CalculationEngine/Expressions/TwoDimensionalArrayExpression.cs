/*
 * Represents an array constant written between braces: columns are separated by the culture's list
 * separator and rows by ';'. Evaluation builds a jagged object array by evaluating each element
 * expression row by row. Range evaluation wraps that array in a SimpleRange, and single-value
 * evaluation takes its top-left element. Null elements are allowed: the text is then "{}" and
 * evaluation returns null.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using RalsaLin.Office.CalculationEngine.Ranges;

namespace RalsaLin.Office.CalculationEngine.Expressions
{
    internal class TwoDimensionalArrayExpression : Expression
    {
        public TwoDimensionalArrayExpression(IList<IList<Expression>> elements)
        {
            // Null input leaves Elements null. Each row is wrapped on its own, so rows may differ
            // in length.
            if (elements != null)
            {
                Elements = new ReadOnlyCollection<ReadOnlyCollection<Expression>>(
                    elements.Select(element => new ReadOnlyCollection<Expression>(element)).ToList());
            }
        }

        public ReadOnlyCollection<ReadOnlyCollection<Expression>> Elements { get; private set; }

        public override ExpressionType ExpressionType
        {
            get { return ExpressionType.TwoDimensionalArray; }
        }

        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context)
        {
            if (insertSpace && formatted)
            {
                buffer.Append(' ');
            }

            buffer.Append('{');

            if (Elements != null)
            {
                for (int currentRow = 0; currentRow < Elements.Count; currentRow++)
                {
                    for (int currentColumn = 0; currentColumn < Elements[currentRow].Count; currentColumn++)
                    {
                        // Within each row only columns after the first may get a leading space;
                        // every row restarts without one.
                        bool param_insert_space = currentColumn > 0;
                        Elements[currentRow][currentColumn]
                            .ToString(buffer, param_insert_space, formatted, context);
                        if (currentColumn < Elements[currentRow].Count - 1)
                        {
                            buffer.Append(ExpressionParser.DefaultCulture.TextInfo.ListSeparator);
                        }
                    }
                    // The row separator is always ';', whatever the culture. For example, rows [1,
                    // 2] and [3] with separator "," give "{1,2;3}".
                    if (currentRow < Elements.Count - 1)
                    {
                        buffer.Append(";");
                    }
                }
            }

            buffer.Append('}');
        }

        public override object Evaluate(ExpressionContext context)
        {
            if (Elements == null)
            {
                return null;
            }

            // A jagged array keeps ragged row lengths as they are; each element is evaluated
            // exactly once.
            var result = new object[Elements.Count][];
            for (int row = 0; row < Elements.Count; row++)
            {
                result[row] = new object[Elements[row].Count];
                for (int column = 0; column < Elements[row].Count; column++)
                {
                    result[row][column] = Elements[row][column].Evaluate(context);
                }
            }

            return result;
        }

        public override object EvaluateAsSingleValue(ExpressionContext context)
        {
            var result = (object[][])Evaluate(context);
            // Returns null for a null array, no rows, or an empty first row; for example, "{}"
            // with one empty row gives null. Only the first row's length is checked.
            if ((result == null) || (result.Length == 0) || (result[0].Length == 0))
            {
                return null;
            }

            return result[0][0];
        }

        public override IRange EvaluateAsRange(ExpressionContext context)
        {
            return new SimpleRange((object[][])Evaluate(context));
        }

        public override Expression Optimize(ExpressionContext context)
        {
            // Elements are not optimized; the same instance is returned.
            return this;
        }

        public override IEnumerable<Expression> GetChildExpressions()
        {
            // Flattens the children row by row into a new list: "{1,2;3}" yields 1, 2, 3.
            var result = Elements.SelectMany(x => x).ToList();
            return result;
        }

        #region Equals and GetHashCode implementation

        protected bool Equals(TwoDimensionalArrayExpression other)
        {
            // ReadOnlyCollection does not override Equals, so two arrays match only when both
            // Elements are null or they share the same instance.
            return Equals(Elements, other.Elements);
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }
            if (ReferenceEquals(this, obj))
            {
                return true;
            }
            if (obj.GetType() != GetType())
            {
                return false;
            }
            return Equals((TwoDimensionalArrayExpression)obj);
        }

        public override int GetHashCode()
        {
            if (Elements == null)
            {
                return 0;
            }

            // The hash follows the Elements instance, because ReadOnlyCollection does not override
            // GetHashCode.
            return Elements.GetHashCode();
        }

        #endregion
    }
}
