/*
 * Wraps a delegate as an expression that reports itself as a literal but recomputes its value on
 * every use. Evaluation, range evaluation, text output, equality and hashing each invoke the
 * delegate again. FunctionExpression uses it to carry a caught exception into a result, since
 * invoking `() => throw exception` throws that exception.
 */
using System;
using System.Collections.Generic;
using System.Text;
using RalsaLin.Office.CalculationEngine.Ranges;

namespace RalsaLin.Office.CalculationEngine.Expressions
{
    internal class FuncExpression : Expression
    {
        private readonly Func<object> value;

        public FuncExpression(Func<object> value)
        {
            this.value = value;
        }

        public override ExpressionType ExpressionType => ExpressionType.Literal;

        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context)
        {
            // Text output is delegated to LiteralExpression, so this prints exactly like a literal
            // holding the delegate's current result.
            new LiteralExpression(value()).ToString(buffer, insertSpace, formatted, context);
        }

        public override object Evaluate(ExpressionContext context)
        {
            return value();
        }

        public override IRange EvaluateAsRange(ExpressionContext context)
        {
            return new SimpleRange(value());
        }

        public override Expression Optimize(ExpressionContext context)
        {
            return this;
        }

        public override IEnumerable<Expression> GetChildExpressions()
        {
            yield break;
        }

        #region Equals and GetHashCode implementation

        private bool Equals(FuncExpression other)
        {
            // Compares delegate results, not the delegates, so each comparison invokes both
            // delegates once.
            return Equals(value(), other.value());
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
            return obj is FuncExpression && Equals((FuncExpression)obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // A null result hashes to 0; unchecked lets the multiplication wrap instead of
                // throwing on overflow.
                return 47 * (value() != null ? value().GetHashCode() : 0);
            }
        }

        #endregion
    }
}
