/*
 * Sets up the gs content operation, whose single operand is a name. Validate requires a Name
 * through CheckOperands, and Execute casts operands[0] to PdfName and passes it on unchanged.
 * Among the general graphics state operations, only i shares its Page value.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class gs: IPdfContentOperationInfo { // SetGraphicsState
        public PdfContentOperator Operator {
            get { return PdfContentOperator.gs; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 136; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.gs((PdfName)operands[0]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
        }
    }
}
