using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements sets the line dash pattern in graphical state.
    /// </summary>
    internal sealed class SetDashPatternOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.d;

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
            // The order is the dash array, then the phase number. Swapping them would make both
            // casts fail. The array's elements are not checked here.
            context.d((PdfArray)operands[0], ((PdfNumber)operands[1]).Value);
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Types are listed in operand order, so array then number, to match Execute. The
            // contents of the array are not validated by this check.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Array, PdfBasicObjectType.Number);
        }
    }
}
