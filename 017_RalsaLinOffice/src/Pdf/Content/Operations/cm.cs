/*
 * Defines the cm content operation, placed in the SpecialGraphicsState category with q and Q.
 * Validate asks for six Number operands, and Execute unwraps operands 0 through 5 in their stored
 * order and hands them to context.cm.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class cm: IPdfContentOperationInfo { // ConcatMatrix
        public PdfContentOperator Operator {
            get { return PdfContentOperator.cm; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.SpecialGraphicsState; }
        }
        public int Page {
            get { return 135; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // Every cast assumes Validate accepted the list; an operand that is not a PdfNumber
            // throws InvalidCastException.
            context.cm(
                ((PdfNumber)operands[0]).Value,
                ((PdfNumber)operands[1]).Value,
                ((PdfNumber)operands[2]).Value,
                ((PdfNumber)operands[3]).Value,
                ((PdfNumber)operands[4]).Value,
                ((PdfNumber)operands[5]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 6);
        }
    }
}
