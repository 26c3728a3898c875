/*
 * Defines the j content operation with the same category and Page value as J. Validate checks the
 * operands with CheckOperandsInteger. Execute casts operands[0] to PdfInteger, which holds only
 * for operands that pass Validate, and then forwards the integer to context.j.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class j: IPdfContentOperationInfo { // SetLineJoin
        public PdfContentOperator Operator {
            get { return PdfContentOperator.j; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.j(((PdfInteger)operands[0]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperandsInteger(this , operands);
        }
    }
}
