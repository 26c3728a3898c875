/*
 * Defines the m content operation, a path construction step with fixed operator, category and Page
 * values. Validate checks for two Number operands, and Execute passes operands[0] and operands[1],
 * in that order, to context.m.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class m: IPdfContentOperationInfo { // MoveToNext
        public PdfContentOperator Operator {
            get { return PdfContentOperator.m; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.PathConstruction; }
        }
        public int Page {
            get { return 140; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // The casts assume Validate accepted the list, and a non-number operand throws.
            context.m(
                ((PdfNumber)operands[0]).Value,
                ((PdfNumber)operands[1]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 2);
        }
    }
}
