/*
 * Defines the M content operation with fixed operator, category and Page values. Validate asks
 * PdfContentOperationInfoHelper for a single Number operand, and Execute unwraps operands[0] as a
 * PdfNumber and forwards its value to context.M.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class M: IPdfContentOperationInfo { // SetMiterLimit
        public PdfContentOperator Operator {
            get { return PdfContentOperator.M; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // A non-number operand throws InvalidCastException here, so the list must pass
            // Validate first.
            context.M(((PdfNumber)operands[0]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
        }
    }
}
