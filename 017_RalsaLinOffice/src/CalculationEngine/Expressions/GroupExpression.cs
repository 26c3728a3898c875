/*
 * Represents a parenthesized subexpression. It adds parentheses to the written text but is
 * otherwise transparent: evaluation and range evaluation are forwarded to the child. Optimize
 * drops the group entirely and returns the child's optimized form.
 */
using System.Collections.Generic;
using System.Text;
using RalsaLin.Office.CalculationEngine.Ranges;

namespace RalsaLin.Office.CalculationEngine.Expressions
{
    internal sealed class GroupExpression : Expression
    {
        /// <summary>
        /// Gets the child expression.
        /// </summary>
        public Expression Child { get; private set; }

        public GroupExpression(Expression child)
        {
            // A null child is rejected here, because every other member dereferences Child without
            // checking.
            if (child == null)
            {
                throw new System.ArgumentNullException("child");
            }
            Child = child;
        }

        public override ExpressionType ExpressionType
        {
            get { return ExpressionType.Group; }
        }

        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context)
        {
            if (insertSpace && formatted)
            {
                buffer.Append(' ');
            }
            buffer.Append('(');
            // The child is written with insertSpace false, so no space follows the opening
            // parenthesis: a literal 1 gives "(1)", never "( 1)".
            Child.ToString(buffer, false, formatted, context);
            buffer.Append(')');
        }

        public override object Evaluate(ExpressionContext context)
        {
            return Child.Evaluate(context);
        }

        public override IRange EvaluateAsRange(ExpressionContext context)
        {
            return Child.EvaluateAsRange(context);
        }

        public override Expression Optimize(ExpressionContext context)
        {
            // The group node is discarded, so ToString on an optimized tree no longer writes these
            // parentheses.
            return Child.Optimize(context);
        }

        public override IEnumerable<Expression> GetChildExpressions()
        {
            yield return Child;
        }

        #region Equals and GetHashCode implementation

        private bool Equals(GroupExpression other)
        {
            return Equals(Child, other.Child);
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
            return obj is GroupExpression && Equals((GroupExpression)obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // Unchecked makes the multiplication wrap rather than throw on overflow.
                return 37 * Child.GetHashCode();
            }
        }

        #endregion
    }
}
