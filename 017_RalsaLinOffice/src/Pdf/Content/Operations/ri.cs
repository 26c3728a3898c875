/*
 * Defines the ri content operation, which takes one name. Validate requires a Name operand, and
 * Execute casts operands[0] to PdfName and passes it to context.ri. Apart from its operator and
 * Page value, it has the same shape as gs.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class ri: IPdfContentOperationInfo { // SetRenderingIntent
        public PdfContentOperator Operator {
            get { return PdfContentOperator.ri; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.ri((PdfName)operands[0]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
        }
    }
}
