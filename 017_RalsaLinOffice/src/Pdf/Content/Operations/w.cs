/*
 * Defines the w content operation, which takes one number. Validate checks for a single Number
 * operand, and Execute unwraps operands[0] and forwards its value to context.w. Its category and
 * Page value match M.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class w: IPdfContentOperationInfo { // SetLineWidth
        public PdfContentOperator Operator {
            get { return PdfContentOperator.w; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // A non-number operand throws InvalidCastException here.
            context.w(((PdfNumber)operands[0]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
        }
    }
}
