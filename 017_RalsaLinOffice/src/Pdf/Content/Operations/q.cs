/*
 * Sets up the q content operation, which mirrors Q in the SpecialGraphicsState category. Validate
 * gives CheckOperands no expected types, and Execute ignores the operand list and calls context.q.
 */
namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class q: IPdfContentOperationInfo { // SaveGraphicsState
        public PdfContentOperator Operator {
            get { return PdfContentOperator.q; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.SpecialGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.q();
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands);
        }
    }
}
