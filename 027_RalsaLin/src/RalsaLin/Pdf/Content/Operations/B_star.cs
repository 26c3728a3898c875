using RalsaLin.Pdf.Content.Operations;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements fills and then strokes the path using the even‐odd rule.
    /// </summary>
    internal sealed class B_star : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.B_star;

        /// <summary>
        /// Gets the operator category.
        /// </summary>
        public PdfContentOperatorCategory Category => PdfContentOperatorCategory.PathPainting;

        /// <summary>
        /// Gets the page number which describe this operator.
        /// </summary>
        public int Page => 143;

        /// <summary>
        /// Executes the operation.
        /// </summary>
        /// <param name="operands">Operands for the operation.</param>
        /// <param name="context">Context.</param>
        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Takes no operands. The fill-then-stroke order and the even-odd rule are carried out
            // by the context.
            context.B_star();
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // With no types listed, the operator expects zero operands.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands);
        }
    }
}
