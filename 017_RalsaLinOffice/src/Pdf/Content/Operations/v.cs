/*
 * Defines the v content operation, a path construction step with four Number operands. Validate
 * asks for four numbers, and Execute forwards operands 0 through 3 in order to context.v. It
 * matches y in shape, category and Page value.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations {
    internal sealed class v: IPdfContentOperationInfo { // CurveTo2
        public PdfContentOperator Operator {
            get { return PdfContentOperator.v; }
        }
        public PdfContentOperatorCategory Category {
            get { return PdfContentOperatorCategory.PathConstruction; }
        }
        public int Page {
            get { return 141; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context) {
            // The casts assume a validated list; a non-number operand throws InvalidCastException.
            context.v(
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
