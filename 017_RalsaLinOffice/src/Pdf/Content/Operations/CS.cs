/*
 * Describes operator CS in the Color category. Validate expects a single name operand, and Execute
 * passes that operand, cast to PdfName, to context.CS.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class CS : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.CS; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.Color; }
		}

		public int Page
		{
			get { return 179; }
		}

		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			// Only operands[0] is read, and the cast depends on Validate having found a name in
			// that slot.
			context.CS((PdfName)operands[0]);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
		}
	}
}
