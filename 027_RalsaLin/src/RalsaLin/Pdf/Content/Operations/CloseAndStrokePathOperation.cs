using RalsaLin.Pdf.Content.Operations;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements closes and strokes the path.
    /// </summary>
    internal sealed class CloseAndStrokePathOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.s;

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
            // Dispatches to context.s as one call. Any split into a close step followed by a
            // stroke step is left to the context.
            context.s();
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
