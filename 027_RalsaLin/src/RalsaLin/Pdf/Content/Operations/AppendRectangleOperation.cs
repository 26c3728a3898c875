using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements appends a rectangle to the current path as a complete subpath.
    /// </summary>
    internal sealed class AppendRectangleOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.re;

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
            // The operands are x, y, width and height. For example, 10 20 30 40 spans the corners
            // (10, 20) to (40, 60). Negative sizes are passed through unchanged.
            context.re
                (
                    ((PdfNumber)operands[0]).Value,
                    ((PdfNumber)operands[1]).Value,
                    ((PdfNumber)operands[2]).Value,
                    ((PdfNumber)operands[3]).Value
                );
        }

        /// <summary>
        /// Validates operands.
        /// </summary>
        /// <param name="operands">Operands.</param>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Requires four Number operands, matching indexes 0 through 3 read by Execute.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 4);
        }
    }
}
