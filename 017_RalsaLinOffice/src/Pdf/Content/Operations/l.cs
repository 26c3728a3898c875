/*
 * Defines the l content operation, shaped like m: Validate checks for two Number operands, and
 * Execute passes them in order to context.l. Its category and Page value also match m.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class l: IPdfContentOperationInfo { // LineTo
        public PdfContentOperator Operator {
            get { return PdfContentOperator.l; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.PathConstruction; }
        }
        public int Page {
            get { return 140; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // Operands 0 and 1 are cast without checks, so a non-number operand throws.
            context.l(
                ((PdfNumber)operands[0]).Value,
                ((PdfNumber)operands[1]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 2);
        }
    }
}
