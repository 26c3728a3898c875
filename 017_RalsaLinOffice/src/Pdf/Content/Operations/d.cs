/*
 * Defines the d content operation, which takes an array followed by a number. Validate passes
 * Array and then Number to CheckOperands. Execute hands the PdfArray object itself, together with
 * the number's value, to context.d.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class d: IPdfContentOperationInfo { // SetDashPattern
        public PdfContentOperator Operator {
            get { return PdfContentOperator.d; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.d((PdfArray)operands[0], ((PdfNumber)operands[1]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Array, PdfBasicObjectType.Number);
        }
    }
}
