/*
 * Evaluates a two-operand formula node covering comparisons, arithmetic, power and text joining.
 * Evaluate first checks the context cache. It then either applies the operator once to single
 * values or, in array-formula mode, evaluates both operands as ranges and applies it cell by cell
 * through RangeCalculator, and caches what it gets. The static Evaluate holds the operator rules
 * shared by both paths, with EvaluateAdd and EvaluateSubtract adding date arithmetic. Optimize
 * folds the node into a literal when both optimized operands are literals, and ToString writes the
 * operands around the operator symbol.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.CalculationEngine.Ranges;

namespace RalsaLin.CalculationEngine.Expressions
{
    internal sealed class BinaryExpression : Expression
    {
        public BinaryOperation Operation { get; private set; }
        public Expression Left { get; private set; }
        public Expression Right { get; private set; }

        public BinaryExpression(BinaryOperation operation, Expression leftOperand, Expression rightOperand) {
            Operation = operation;
            Left = leftOperand;
            Right = rightOperand;
        }

        public override ExpressionType ExpressionType => ExpressionType.Binary;

        /// <summary>
        /// Only the right operand is forced to insertSpace, so formatted output reads like a + b
        /// while the left operand keeps whatever spacing the caller passed.
        /// </summary>
        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context) {
            Left.ToString(buffer, insertSpace, formatted, context);
            if (formatted)
                buffer.Append(' ');
            switch (Operation) {
                case BinaryOperation.Equal:
                    buffer.Append('=');
                    break;
                case BinaryOperation.NotEqual:
                    buffer.Append("<>");
                    break;
                case BinaryOperation.Greater:
                    buffer.Append('>');
                    break;
                case BinaryOperation.GreaterOrEqual:
                    buffer.Append(">=");
                    break;
                case BinaryOperation.Less:
                    buffer.Append('<');
                    break;
                case BinaryOperation.LessOrEqual:
                    buffer.Append("<=");
                    break;
                case BinaryOperation.Add:
                    buffer.Append('+');
                    break;
                case BinaryOperation.Subtract:
                    buffer.Append('-');
                    break;
                case BinaryOperation.Multiply:
                    buffer.Append('*');
                    break;
                case BinaryOperation.Divide:
                    buffer.Append('/');
                    break;
                case BinaryOperation.Modulo:
                    buffer.Append('%');
                    break;
                case BinaryOperation.Power:
                    buffer.Append('^');
                    break;
                case BinaryOperation.Concat:
                    buffer.Append('&');
                    break;
            }
            Right.ToString(buffer, true, formatted, context);
        }

        public override object Evaluate(ExpressionContext context) {
            // A value already cached for this node skips evaluation entirely. Whatever either path
            // returns is cached below, so repeated evaluation in the same context reuses it.
            if (context.TryGetValueFromCache(this, out var value)) {
                return value;
            }

            object result;
            // In array-formula mode the result is a range rather than a single value.
            if (context.IsArrayFormula) {
                result = EvaluateWithSpilling(context);
            } else {
                result = Evaluate(Left, Right, Operation, context);
            }

            context.Cache(this, result);

            return result;
        }

        public IRange EvaluateWithSpilling(ExpressionContext context) {
            var leftRange = Left.EvaluateAsRange(context);
            var rightRange = Right.EvaluateAsRange(context);
            
            // Each pair of cell values is wrapped in literals so the same static operator rules
            // apply per cell. For example, a 3x1 range plus a single cell adds that cell to each
            // of the three rows.
            return RangeCalculator.Map(leftRange, rightRange, 
                (o1, o2) => Evaluate(new LiteralExpression(o1), new LiteralExpression(o2), Operation, context));
        }

        public static object Evaluate(Expression left, Expression right, BinaryOperation operation, ExpressionContext context) {
            var comparisonResult = 0;
            // This relies on the six comparison members being declared before Add in
            // BinaryOperation. Only they run CompareTo, which evaluates both operands.
            if (operation < BinaryOperation.Add) {
                comparisonResult = left.CompareTo(right, context);
            }

            double rightDouble;
            switch (operation)
            {
                // Comparisons come from CompareTo, so strings compare without regard to case and
                // "abc" = "ABC" gives true.
                case BinaryOperation.Equal:
                    return (comparisonResult == 0);
                case BinaryOperation.NotEqual:
                    return (comparisonResult != 0);
                case BinaryOperation.Greater:
                    return (comparisonResult > 0);
                case BinaryOperation.GreaterOrEqual:
                    return (comparisonResult >= 0);
                case BinaryOperation.Less:
                    return (comparisonResult < 0);
                case BinaryOperation.LessOrEqual:
                    return (comparisonResult <= 0);
                case BinaryOperation.Add:
                    return EvaluateAdd(left, right, context);
                case BinaryOperation.Subtract:
                    return EvaluateSubtract(left, right, context);
                case BinaryOperation.Multiply:
                    // In decimal mode the doubles are converted to decimal, combined, and
                    // converted back. This avoids binary rounding, so 0.1 * 3 gives 0.3 instead of
                    // 0.30000000000000004.
                    if (context.ResolveMathFunctionsWithDecimalType) {
                        return Convert.ToDouble(
                            Convert.ToDecimal(left.EvaluateAsDouble(context)) *
                            Convert.ToDecimal(right.EvaluateAsDouble(context)));
                    }
                    return left.EvaluateAsDouble(context) * right.EvaluateAsDouble(context);
                case BinaryOperation.Divide:
                    // The divisor is evaluated and checked before the dividend is evaluated. A
                    // zero divisor throws DivideByZeroException instead of producing infinity or
                    // NaN.
                    rightDouble = right.EvaluateAsDouble(context);
                    if (rightDouble == 0) {
                        throw new DivideByZeroException();
                    }
                    if (context.ResolveMathFunctionsWithDecimalType) {
                        return Convert.ToDouble(Convert.ToDecimal(left.EvaluateAsDouble(context)) / Convert.ToDecimal(rightDouble));
                    }

                    return left.EvaluateAsDouble(context) / rightDouble;
                case BinaryOperation.Modulo:
                    rightDouble = right.EvaluateAsDouble(context);
                    if (rightDouble == 0) {
                        throw new DivideByZeroException();
                    }
                    // Same zero check as Divide. The remainder takes the sign of the dividend, so
                    // -7 % 3 gives -1 in both double and decimal mode.
                    if (context.ResolveMathFunctionsWithDecimalType) {
                        return Convert.ToDouble(Convert.ToDecimal(left.EvaluateAsDouble(context)) % Convert.ToDecimal(rightDouble));
                    }

                    return left.EvaluateAsDouble(context) % rightDouble;
                case BinaryOperation.Power:
                    // Power has no decimal path and always uses Math.Pow on doubles.
                    return Math.Pow(left.EvaluateAsDouble(context), right.EvaluateAsDouble(context));
                case BinaryOperation.Concat:
                    // Both sides go through the string conversion, so numbers are joined as text.
                    return left.EvaluateAsString(context) + right.EvaluateAsString(context);
                default:
                    throw (new InvalidOperationException());
            }
        }

        /// <summary>
        /// Both operands are reduced to single values, and the right one is converted to a double
        /// up front for use by the later branches. A date on the left plus a time adds that time. A
        /// date plus anything that is not a date adds days, fractional parts included, so adding
        /// 1.5 moves it one day and twelve hours later, rounded to milliseconds. Every other
        /// pairing, including date plus date or number plus date, is added as plain numbers.
        /// </summary>
        private static object EvaluateAdd(Expression left, Expression right, ExpressionContext context) {
            var valueLeft = left.EvaluateAsSingleValue(context);
            var valueRight = right.EvaluateAsSingleValue(context);
            var valueRightDouble = ExpressionValueConvert.ToDouble(valueRight, context);
            if (ExpressionValueConvert.IsDateTime(valueLeft, context)) {
                if (ExpressionValueConvert.IsTime(valueRight, context)) {
                    return ExpressionValueConvert.ToDateTime(valueLeft, context) + ExpressionValueConvert.ToTime(valueRight, context);
                }

                if (!ExpressionValueConvert.IsDateTime(valueRight, context)) {
                    return ExpressionValueConvert.RoundToMilliseconds(ExpressionValueConvert.ToDateTime(valueLeft, context).AddDays(valueRightDouble));
                }
            }

            var valueLeftDouble = ExpressionValueConvert.ToDouble(valueLeft, context);
            if (context.ResolveMathFunctionsWithDecimalType) {
                return Convert.ToDouble(Convert.ToDecimal(valueLeftDouble) + Convert.ToDecimal(valueRightDouble));
            }

            return valueLeftDouble + valueRightDouble;
        }

        /// <summary>
        /// A date minus a non-date moves the date back by that many days. A date minus a date
        /// returns the whole-day part of the difference as an int, dropping the rest, so a gap of
        /// two days and eighteen hours gives 2. A non-date on the left is always subtracted as
        /// plain numbers.
        /// </summary>
        private static object EvaluateSubtract(Expression left, Expression right, ExpressionContext context) {
            var valueLeft = left.EvaluateAsSingleValue(context);
            var valueRight = right.EvaluateAsSingleValue(context);
            var valueRightDouble = ExpressionValueConvert.ToDouble(valueRight, context);
            if (ExpressionValueConvert.IsDateTime(valueLeft, context)) {
                if (!ExpressionValueConvert.IsDateTime(valueRight, context)) {
                    return ExpressionValueConvert.RoundToMilliseconds(ExpressionValueConvert.ToDateTime(valueLeft, context).AddDays(-valueRightDouble));
                }

                return (ExpressionValueConvert.ToDateTime(valueLeft, context) - ExpressionValueConvert.ToDateTime(valueRight, context)).Days;
            }

            var valueLeftDouble = ExpressionValueConvert.ToDouble(valueLeft, context);
            if (context.ResolveMathFunctionsWithDecimalType) {
                return Convert.ToDouble(Convert.ToDecimal(valueLeftDouble) - Convert.ToDecimal(valueRightDouble));
            }

            return valueLeftDouble - valueRightDouble;
        }

        public override Expression Optimize(ExpressionContext context) {
            // Children are optimized first. If either is not a literal, a new node with the
            // optimized children is returned and this node is left unchanged. When both are
            // literals, the node is evaluated now with this context and replaced by a literal
            // holding the result.
            var optimizedLeft = Left.Optimize(context);
            var optimizedRight = Right.Optimize(context);
            if (optimizedLeft.ExpressionType != ExpressionType.Literal || optimizedRight.ExpressionType != ExpressionType.Literal) {
                return new BinaryExpression(Operation, optimizedLeft, optimizedRight);
            }

            return new LiteralExpression(Evaluate(context));
        }

        public override IEnumerable<Expression> GetChildExpressions() {
            yield return Left;
            yield return Right;
        }

        private bool Equals(BinaryExpression other) {
            // Two nodes are equal when they have the same operator and structurally equal
            // operands, which matches how GetHashCode combines the same three parts.
            return Operation == other.Operation && Equals(Left, other.Left) && Equals(Right, other.Right);
        }

        public override bool Equals(object obj) {
            if (ReferenceEquals(null, obj))
                return false;
            if (ReferenceEquals(this, obj))
                return true;
            return obj is BinaryExpression && Equals((BinaryExpression)obj);
        }

        public override int GetHashCode() {
            return HashCode.Combine((int)Operation, Left.GetHashCode(), Right.GetHashCode());
        }
    }
}
