/*
 * Defines the J content operation with fixed operator, category and Page values. Validate checks
 * the operands through PdfContentOperationInfoHelper.CheckOperandsInteger. Execute reads
 * operands[0] as a PdfInteger without checking, so it depends on operands that pass Validate, and
 * then forwards the integer to context.J.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class J: IPdfContentOperationInfo { // SetLineCap
        public PdfContentOperator Operator {
            get { return PdfContentOperator.J; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.GeneralGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            context.J(((PdfInteger)operands[0]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperandsInteger(this , operands);
        }
    }
}
