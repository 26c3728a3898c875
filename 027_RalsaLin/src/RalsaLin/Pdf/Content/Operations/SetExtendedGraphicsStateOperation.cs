using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements sets the specified parameters in the graphical state.
    /// </summary>
    internal sealed class SetExtendedGraphicsStateOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.gs;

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
            // The operand is a resource name, not the state dictionary itself. It is handed over
            // unresolved, and this class does no lookup.
            context.gs((PdfName)operands[0]);
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Declares one Name operand to match the single read in Execute. Keep the two in step
            // if either changes.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
        }
    }
}
