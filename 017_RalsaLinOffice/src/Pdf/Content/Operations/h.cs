/*
 * Sets up the h content operation, a path construction step with no operands. Validate passes no
 * expected types to CheckOperands, and Execute calls context.h without reading the operand list.
 */
namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class h: IPdfContentOperationInfo { // ClosePath
        public PdfContentOperator Operator {
            get { return PdfContentOperator.h; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.PathConstruction; }
        }
        public int Page {
            get { return 141; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.h();
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands);
        }
    }
}
