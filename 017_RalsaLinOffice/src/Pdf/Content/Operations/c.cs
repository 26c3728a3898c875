/*
 * Defines the c content operation, a path construction step with fixed operator, category and Page
 * values. Validate asks for six Number operands, and Execute unwraps operands 0 through 5 in order
 * and passes the six values to context.c.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class c: IPdfContentOperationInfo { // CurveTo1
        public PdfContentOperator Operator {
            get { return PdfContentOperator.c; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.PathConstruction; }
        }
        public int Page {
            get { return 140; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // Each cast and index relies on Validate having accepted six numbers; an operand of
            // any other type throws InvalidCastException.
            context.c(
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
