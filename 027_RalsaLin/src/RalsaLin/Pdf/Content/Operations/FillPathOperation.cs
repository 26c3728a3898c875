using RalsaLin.Pdf.Content.Operations;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements fills the path using the nonzero winding rule.
    /// </summary>
    internal sealed class FillPathOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.f;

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
            // Takes no operands. The nonzero rule and the clearing of the path are left to the
            // context.
            context.f();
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
