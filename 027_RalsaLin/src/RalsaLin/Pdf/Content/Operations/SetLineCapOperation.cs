using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements sets the line cap style in graphical state.
    /// </summary>
    internal sealed class SetLineCapOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.J;

        /// <summary>
        /// Gets the operator category.
        /// </summary>
        public PdfContentOperatorCategory Category => PdfContentOperatorCategory.GeneralGraphicsState;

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
            // Reads a PdfInteger, not a PdfNumber. The integer-only check in Validate is what lets
            // this cast hold. No range check on the style value happens in this class.
            context.J(((PdfInteger)operands[0]).Value);
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Keep in step with the PdfInteger cast in Execute. A general Number check would let
            // non-integers through and make that cast throw.
            return PdfContentOperationInfoHelper.CheckOperandsInteger(this, operands);
        }
    }
}
