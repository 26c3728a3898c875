using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements appends a cubic Bézier curve to the current path.
    /// </summary>
    internal sealed class CurveToFromCurrentOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.v;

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
            // The first control point is the current point. The four operands are the second
            // control point followed by the end point.
            context.v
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
