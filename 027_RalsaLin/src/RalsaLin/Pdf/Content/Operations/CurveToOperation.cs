using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Implements appends a cubic Bézier curve to the current path.
    /// </summary>
    internal sealed class CurveToOperation : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets content‐stream operator.
        /// </summary>
        public PdfContentOperator Operator => PdfContentOperator.c;

        /// <summary>
        /// Gets the operator category.
        /// </summary>
        public PdfContentOperatorCategory Category => PdfContentOperatorCategory.PathConstruction;

        /// <summary>
        /// Gets the page number which describe this operator.
        /// </summary>
        public int Page => 140;

        /// <summary>
        /// Executes the operation.
        /// </summary>
        /// <param name="operands">Operands for the operation.</param>
        /// <param name="context">Context.</param>
        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Read as three pairs: first control point, second control point, then end point. For
            // example, 0 10 10 10 10 0 bends from the current point toward (10, 0).
            context.c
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
            // Requires six Number operands, matching indexes 0 through 5 read by Execute.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 6);
        }
    }
}
