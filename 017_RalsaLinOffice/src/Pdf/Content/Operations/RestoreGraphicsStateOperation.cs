/*
 * Sets up the Q content operation, which takes no operands. Validate calls CheckOperands with no
 * expected types, and Execute ignores the operand list and calls context.Q. Its category and Page
 * value match q.
 */
namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class Q: IPdfContentOperationInfo { // RestoreGraphicsState
        public PdfContentOperator Operator {
            get { return PdfContentOperator.Q; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.SpecialGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.Q();
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands);
        }
    }
}
