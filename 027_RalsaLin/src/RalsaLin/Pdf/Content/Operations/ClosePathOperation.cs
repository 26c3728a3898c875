using RalsaLin.Pdf.Content.Operations;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements disterminates the current subpath, appending a straight line segment from the current point to the starting point of the subpath.
    /// </summary>
    internal sealed class ClosePathOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.h;

        /// <summary>
        /// Gets the operator category.
        /// </summary>
        public PdfContentOperatorCategory Category => PdfContentOperatorCategory.PathConstruction;

        /// <summary>
        /// Gets the page number which describe this operator.
        /// </summary>
        public int Page => 141;

        /// <summary>
        /// Executes the operation.
        /// </summary>
        /// <param name="operands">Operands for the operation.</param>
        /// <param name="context">Context.</param>
        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Takes no operands. Any handling of a close when no subpath is open is left to the
            // context.
            context.h();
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
