/*
 * Base class for formula expression trees. Each node supplies its type, evaluation, optimization,
 * child list and text form. The base class adds public ToString overloads that feed a shared
 * buffer, and a value comparison used by the comparison operators. It also adds helpers that
 * reduce a result to one value, convert it to bool, double, date or string through
 * ExpressionValueConvert, or widen it to a range.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.CalculationEngine.Ranges;

namespace RalsaLin.CalculationEngine.Expressions
{
    internal abstract class Expression
    {
        public abstract ExpressionType ExpressionType { get; }

        internal abstract void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context);

        public abstract object Evaluate(ExpressionContext context);

        public abstract Expression Optimize(ExpressionContext context);

        public abstract IEnumerable<Expression> GetChildExpressions();

        /// <summary>
        /// Sealed so every subclass prints through the buffer-based overload. The default text is
        /// formatted and uses no context.
        /// </summary>
        public sealed override string ToString() {
            return ToString(true);
        }

        public string ToString(bool formatted) {
            return ToString(formatted, null);
        }

        public string ToString(bool formatted, ExpressionContext context) {
            var buffer = new StringBuilder();
            // The outermost node is never given a leading space.
            ToString(buffer, false, formatted, context);
            return buffer.ToString();
        }

        /// <summary>
        /// Both sides are reduced to single values first. When only one side has no comparable
        /// value, that value is converted to the other side's type. If that still gives null, the
        /// null side sorts after the other: null on the left returns 1 and null on the right
        /// returns -1.
        /// </summary>
        public int CompareTo(Expression other, ExpressionContext context) {
            var comparableLeft = EvaluateAsSingleValue(context) as IComparable;
            var comparableRight = other.EvaluateAsSingleValue(context) as IComparable;
            if (comparableLeft == null && comparableRight == null) {
                return 0;
            }

            if (comparableLeft == null) {
                comparableLeft = ExpressionValueConvert.ConvertTo(comparableLeft, comparableRight.GetType(), context) as IComparable;
                if (comparableLeft == null) {
                    return 1;
                }
            } else if (comparableRight == null) {
                comparableRight = ExpressionValueConvert.ConvertTo(comparableRight, comparableLeft.GetType(), context) as IComparable;
                if (comparableRight == null) {
                    return -1;
                }
            }

            var left = comparableLeft.GetType();
            var right = comparableRight.GetType();
            // Mixed types are brought to one type. The left value is converted to the right's type
            // when IsSupersetType(right, left) holds; otherwise the right value is converted to
            // the left's type.
            if (left != right) {
                try {
                    if (ExpressionValueConvert.IsSupersetType(right, left)) {
                        comparableLeft = ExpressionValueConvert.ConvertTo(comparableLeft, right, context) as IComparable;
                    } else {
                        comparableRight = ExpressionValueConvert.ConvertTo(comparableRight, left, context) as IComparable;
                    }
                } catch (Exception) {
                    // Only a string on the right allows the fallback below; any other conversion
                    // error reaches the caller.
                    if (comparableRight.GetType() != typeof(string)) {
                        // last try: convert a left value to string
                        throw;
                    }

                    comparableLeft = comparableLeft.ToString();
                    left = comparableLeft.GetType();
                }
            }

            // When left's type is string, either from the start or after the fallback, the
            // comparison is ordinal and ignores case, so "abc" and "ABC" compare as 0.
            if (left == typeof(string)) {
                return StringComparer.OrdinalIgnoreCase.Compare(comparableLeft, comparableRight);
            }

            return comparableLeft.CompareTo(comparableRight);
        }

        /// <summary>
        /// Strings are returned before the IEnumerable check, because a string is itself enumerable
        /// and would otherwise yield its first character.
        /// </summary>
        public virtual object EvaluateAsSingleValue(ExpressionContext context) {
            var value = Evaluate(context);
            if (value is string) {
                return value;
            }

            var range = value as IRange;
            // A range must hold at most one cell: an empty range gives null, one cell gives its
            // value, and a second cell throws InvalidOperationException.
            if (range != null) {
                using (var e = range.GetEnumerator()) {
                    if (!e.MoveNext()) {
                        return null;
                    }

                    var current = e.Current;
                    if (e.MoveNext()) {
                        throw (new InvalidOperationException("Only single-cell references are allowed."));
                    }
                    return current;
                }
            }

            // Other sequences, such as the object array from an array literal, give their first
            // item, or null when empty, with no check for further items.
            if (value is IEnumerable e2) {
                foreach (var val in e2) {
                    return val;
                }

                return null;
            }

            return value;
        }

        public virtual bool EvaluateAsBool(ExpressionContext context) {
            return ExpressionValueConvert.ToBool(EvaluateAsSingleValue(context), context);
        }

        public virtual double EvaluateAsDouble(ExpressionContext context) {
            return ExpressionValueConvert.ToDouble(EvaluateAsSingleValue(context), context);
        }

        public virtual DateTime EvaluateAsDateTime(ExpressionContext context) {
            // Dates are rounded to milliseconds after conversion.
            return ExpressionValueConvert.RoundToMilliseconds(ExpressionValueConvert.ToDateTime(EvaluateAsSingleValue(context), context));
        }

        public virtual string EvaluateAsString(ExpressionContext context) {
            return ExpressionValueConvert.ToString(EvaluateAsSingleValue(context), context);
        }

        /// <summary>
        /// Widens any result to a range. Ranges pass through, two-dimensional and jagged arrays
        /// keep their shape, and other non-string sequences become a single row. Anything else,
        /// strings and null included, becomes a one-by-one range. For example, a list of 1, 2, 3
        /// becomes one row of three columns.
        /// </summary>
        public virtual IRange EvaluateAsRange(ExpressionContext context) {
            var value = Evaluate(context);
            if (value is IRange range) {
                return range;
            }

            if (value is object[,] arr) {
                return new SimpleRange(arr);
            }

            if (value is object[][] jagged) {
                return new SimpleRange(jagged);
            }

            if (value is IEnumerable e && !(value is string)) {
                var values = new List<object>();
                foreach (var val in e) {
                    values.Add(val);
                }

                return new SimpleRange(values.ToArray());
            }

            return new SimpleRange(value);
        }
    }
}
