using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements modifies the current transformation matrix (CTM) by concatenating the specified matrix with the current CTM.
    /// </summary>
    internal sealed class ConcatenateMatrixOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.cm;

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
            // The six values go through in the order a b c d e f, as matrix components. For
            // example, 1 0 0 1 10 20 is a pure shift by (10, 20), and 2 0 0 2 0 0 doubles the
            // scale.
            context.cm
                (
                    ((PdfNumber)operands[0]).Value,
                    ((PdfNumber)operands[1]).Value,
                    ((PdfNumber)operands[2]).Value,
                    ((PdfNumber)operands[3]).Value,
                    ((PdfNumber)operands[4]).Value,
                    ((PdfNumber)operands[5]).Value
                );
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // The count overload requires six Number operands, which matches indexes 0 through 5
            // read by Execute.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 6);
        }
    }
}
