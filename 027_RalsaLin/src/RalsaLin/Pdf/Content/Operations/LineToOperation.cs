using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements appends a straight line segment from the current point to the point (x, y).
    /// </summary>
    internal sealed class LineToOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.l;

        /// <summary>
        /// Gets the operator category.
        /// </summary>
        public PdfContentOperatorCategory Category => PdfContentOperatorCategory.PathConstruction;

        /// <summary>
        /// Gets the page number which describe this operator.
        /// </summary>
        public int Page => 140;

        /// <summary>
        /// Executes the operation.
        /// </summary>
        /// <param name="operands">Operands for the operation.</param>
        /// <param name="context">Context.</param>
        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Operand 0 is x and operand 1 is y. The segment starts from the current point, which
            // this class does not check exists.
            context.l(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value);
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Requires two Number operands to match the two reads in Execute. Keep the two in step
            // if either changes.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 2);
        }
    }
}
