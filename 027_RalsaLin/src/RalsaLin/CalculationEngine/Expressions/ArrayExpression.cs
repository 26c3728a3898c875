/*
 * Models an array literal as a list of child expressions. It prints as braces around the elements,
 * joined by the parser's default culture list separator. It evaluates to an object array with one
 * value per element, in order, and turns that array into a one-row range for callers that need a
 * range. Equality and hashing follow the elements in order, so two arrays whose elements are
 * pairwise equal are equal.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using RalsaLin.CalculationEngine.Ranges;

namespace RalsaLin.CalculationEngine.Expressions
{
    internal sealed class ArrayExpression : Expression
    {
        public ReadOnlyCollection<Expression> Elements { get; private set; }

        /// <summary>
        /// A null list leaves Elements null; ToString then prints empty braces, Evaluate returns
        /// null and GetHashCode returns 0. Otherwise ReadOnlyCollection wraps the caller's list
        /// rather than copying it, so later changes to that list show through.
        /// </summary>
        public ArrayExpression(IList<Expression> elements) {
            if (elements != null)
                this.Elements = new ReadOnlyCollection<Expression>(elements);
        }

        public override ExpressionType ExpressionType => ExpressionType.Array;

        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context) {
            // The leading space is written only when the caller asks for one and formatting is on.
            // Each element after the first is asked for one, so formatted output puts a space
            // after every separator.
            if ((insertSpace & formatted))
                buffer.Append(' ');

            buffer.Append('{');

            if (Elements != null) {
                for (var i = 0; i < Elements.Count; i++) {
                    Elements[i].ToString(buffer, i > 0, formatted, context);
                    if (i < Elements.Count - 1) {
                        buffer.Append(ExpressionParser.DefaultCulture.TextInfo.ListSeparator);
                    }
                }
            }

            buffer.Append('}');
        }

        public override object Evaluate(ExpressionContext context) {
            if (Elements == null) {
                return null;
            }

            var result = new object[Elements.Count];
            for (var i = 0; i < Elements.Count; i++) {
                result[i] = Elements[i].Evaluate(context);
            }

            return result;
        }
        
        public override IRange EvaluateAsRange(ExpressionContext context) {
            // Evaluate yields one object per element, so an array of three elements becomes a
            // range of one row and three columns.
            return new SimpleRange((object[])Evaluate(context));
        }

        public override Expression Optimize(ExpressionContext context) {
            return this;
        }

        public override IEnumerable<Expression> GetChildExpressions() {
            return Elements;
        }

        private bool Equals(ArrayExpression other) {
            if (Elements == null || other.Elements == null) {
                return Elements == other.Elements;
            }

            // SequenceEqual compares position by position using each element's own Equals, so the
            // same elements in a different order are not equal.
            return Elements.SequenceEqual(other.Elements);
        }

        public override bool Equals(object obj) {
            if (ReferenceEquals(null, obj))
                return false;
            if (ReferenceEquals(this, obj))
                return true;
            return obj is ArrayExpression && Equals((ArrayExpression)obj);
        }

        public override int GetHashCode() {
            if (Elements == null) {
                return 0;
            }

            var hashCode = new HashCode();
            foreach (var element in Elements) {
                hashCode.Add(element.GetHashCode());
            }
            return hashCode.ToHashCode();
        }
    }
}
