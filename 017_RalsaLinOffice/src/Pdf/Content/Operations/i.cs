/*
 * Defines the i content operation, which takes one number and shares its Page value with gs.
 * Validate checks for a single Number operand. Execute unwraps operands[0] as a PdfNumber, which
 * holds only after Validate succeeds, and forwards the value to context.i.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class i: IPdfContentOperationInfo { // SetFlatness
        public PdfContentOperator Operator {
            get { return PdfContentOperator.i; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 136; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.i(((PdfNumber)operands[0]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
        }
    }
}
