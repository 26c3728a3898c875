/*
 * Applies a prefix plus, a prefix minus or a postfix percent to one operand. The static Evaluate
 * does the arithmetic: negation and percentage go through EvaluateAsDouble, while plus returns the
 * operand's single value unconverted. In array formulas the instance Evaluate instead maps this
 * arithmetic over every element of the operand's range. Optimize folds the expression into a
 * literal when the operand optimizes to a literal.
 */
using System.Collections.Generic;
using System.Text;
using RalsaLin.Office.CalculationEngine.Ranges;

namespace RalsaLin.Office.CalculationEngine.Expressions
{
    internal sealed class UnaryExpression : Expression
    {
        public UnaryOperation Operation { get; private set; }

        public Expression Operand { get; private set; }

        public UnaryExpression(UnaryOperation operation, Expression operand)
        {
            Operation = operation;
            Operand = operand;
        }

        public override ExpressionType ExpressionType
        {
            get { return ExpressionType.Unary; }
        }

        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context)
        {
            if (insertSpace && formatted)
            {
                buffer.Append(' ');
            }
            // Percentage writes nothing before the operand; its '%' is appended after it.
            switch (Operation)
            {
                case UnaryOperation.Positive:
                    buffer.Append('+');
                    break;

                case UnaryOperation.Negative:
                    buffer.Append('-');
                    break;
            }

            // The operand is written without a leading space: Negative of 5 gives "-5", and
            // Percentage of 50 gives "50%".
            Operand.ToString(buffer, false, formatted, context);
            if (Operation == UnaryOperation.Percentage)
            {
                buffer.Append('%');
            }
        }

        public override object Evaluate(ExpressionContext context)
        {
            if (context.IsArrayFormula)
            {
                // Array formulas always take the mapping path, even when the operand is a single
                // value.
                return EvaluateWithSpilling(context);
            }

            return Evaluate(Operand, Operation, context);
        }

        public object EvaluateWithSpilling(ExpressionContext context)
        {
            return RangeCalculator.Map(Operand.EvaluateAsRange(context),
                o => Evaluate(new LiteralExpression(o), Operation, context));
        }

        public static object Evaluate(Expression operand, UnaryOperation operation, ExpressionContext context)
        {
            switch (operation)
            {
                case UnaryOperation.Negative:
                    // The result is always a double: 5 becomes -5.0.
                    return -operand.EvaluateAsDouble(context);

                case UnaryOperation.Positive:
                    // No numeric conversion happens here, so text such as "abc" is returned as it
                    // is.
                    return operand.EvaluateAsSingleValue(context);

                case UnaryOperation.Percentage:
                    // Divides the operand's double value by 100, so 50 gives 0.5.
                    return operand.EvaluateAsDouble(context) / 100;

                default:
                    // Any other enum value throws.
                    throw new System.InvalidOperationException();
            }
        }

        public override Expression Optimize(ExpressionContext context)
        {
            var optimized = Operand.Optimize(context);
            if (optimized.ExpressionType == ExpressionType.Literal)
            {
                // Folding calls this instance's Evaluate, which runs on the original Operand
                // rather than the optimized one and still takes the mapping path in array
                // formulas.
                return new LiteralExpression(Evaluate(context));
            }

            return new UnaryExpression(Operation, optimized);
        }

        public override IEnumerable<Expression> GetChildExpressions()
        {
            yield return Operand;
        }

        #region Equals and GetHashCode implementation

        private bool Equals(UnaryExpression other)
        {
            return Operation == other.Operation && Equals(Operand, other.Operand);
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
            return obj is UnaryExpression && Equals((UnaryExpression)obj);
        }

        public override int GetHashCode()
        {
            // Combines the operation with the operand's hash, so both must match for the hashes to
            // be equal.
            return System.HashCode.Combine(Operation, Operand.GetHashCode());
        }

        #endregion
    }
}
