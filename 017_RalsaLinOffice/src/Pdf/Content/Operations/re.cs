/*
 * Defines the re content operation, a path construction step that takes four numbers. Validate
 * asks for four Number operands, and Execute unwraps operands 0 through 3 in order and forwards
 * them to context.re. Its category and Page value match h.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class re: IPdfContentOperationInfo { // Re
        public PdfContentOperator Operator {
            get { return PdfContentOperator.re; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.PathConstruction; }
        }
        public int Page {
            get { return 141; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // Each cast needs a PdfNumber at that index, which Validate checks first.
            context.re(
                ((PdfNumber)operands[0]).Value,
                ((PdfNumber)operands[1]).Value,
                ((PdfNumber)operands[2]).Value,
                ((PdfNumber)operands[3]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands) {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 4);
        }
    }
}
