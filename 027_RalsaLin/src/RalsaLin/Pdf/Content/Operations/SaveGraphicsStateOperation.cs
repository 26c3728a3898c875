using RalsaLin.Pdf.Content.Operations;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements saves the current graphical state.
    /// </summary>
    internal sealed class SaveGraphicsStateOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.q;

        /// <summary>
        /// Gets the operator category.
        /// </summary>
        public PdfContentOperatorCategory Category => PdfContentOperatorCategory.SpecialGraphicsState;

        /// <summary>
        /// Gets the page number which describe this operator.
        /// </summary>
        public int Page => 135;

        /// <summary>
        /// Executes the operation.
        /// </summary>
        /// <param name="operands">Operands for the operation.</param>
        /// <param name="context">Context.</param>
        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Takes no operands. This class does not check that a save is later matched by a
            // restore, and leaves nesting to the context.
            context.q();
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
