using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements sets the flatness tolerance in graphical state.
    /// </summary>
    internal sealed class SetFlatnessOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.i;

        /// <summary>
        /// Gets the operator category.
        /// </summary>
        public PdfContentOperatorCategory Category => PdfContentOperatorCategory.GeneralGraphicsState;

        /// <summary>
        /// Gets the page number which describe this operator.
        /// </summary>
        public int Page => 136;

        /// <summary>
        /// Executes the operation.
        /// </summary>
        /// <param name="operands">Operands for the operation.</param>
        /// <param name="context">Context.</param>
        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // The cast relies on Validate having accepted the operands. Without that, a non-number
            // throws InvalidCastException and an empty list fails on the index.
            context.i(((PdfNumber)operands[0]).Value);
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Declares one Number operand to match the single read in Execute. Keep the two in
            // step if either changes.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
        }
    }
}
