/*
 * Holds a constant value, which may be any object including null. Evaluation returns the value
 * unchanged, range evaluation wraps it in a single-value SimpleRange, and Optimize returns the
 * instance itself. ToString renders the value in formula syntax: strings are quoted with inner
 * quotes doubled, IFormattable values use ExpressionParser.DefaultCulture, and anything else goes
 * through StringBuilder.Append(object).
 */
using System;
using System.Collections.Generic;
using System.Text;
using RalsaLin.Office.CalculationEngine.Ranges;

namespace RalsaLin.Office.CalculationEngine.Expressions
{
    internal sealed class LiteralExpression : Expression
    {
        private readonly object value;

        /// <summary>
        /// Creates a new literal expression for the specified value.
        /// </summary>
        /// <param name="value"></param>
        public LiteralExpression(object value)
        {
            this.value = value;
        }

        public override ExpressionType ExpressionType
        {
            get { return ExpressionType.Literal; }
        }

        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context)
        {
            if (insertSpace && formatted)
            {
                buffer.Append(' ');
            }
            // A null value writes nothing, so inside a function's argument list it shows as an
            // empty slot between separators.
            if (value == null)
            {
                return;
            }
            if (value is string)
            {
                buffer.Append('"');
                var str = (string)value;
                for (int i = 0; i < str.Length; i++)
                {
                    char current = str[i];
                    // Inner quotes are doubled: the text He said "hi" is written as "He said
                    // ""hi""".
                    if (current == '"')
                    {
                        buffer.Append('"'); // escape.
                    }
                    buffer.Append(current);
                }
                buffer.Append('"');
            }
            else if (value is IFormattable)
            {
                // A null format means the general format, and DefaultCulture supplies the
                // separators, so output does not depend on the current thread culture.
                buffer.Append(((IFormattable)value).ToString(null, ExpressionParser.DefaultCulture));
            }
            else
            {
                buffer.Append(value);
            }
        }

        public override object Evaluate(ExpressionContext context)
        {
            return value;
        }

        public override IRange EvaluateAsRange(ExpressionContext context)
        {
            return new SimpleRange(value);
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
        private bool Equals(LiteralExpression other)
        {
            // Uses object.Equals on the values, so a boxed int 1 and a boxed double 1.0 are not
            // equal literals.
            return Equals(value, other.value);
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
            return obj is LiteralExpression && Equals((LiteralExpression)obj);
        }

        public override int GetHashCode()
        {
            // A null value hashes to 0.
            return 47 * (value != null ? value.GetHashCode() : 0);
        }
        #endregion
    }
}
