/*
 * Describes operator Tr in the TextState category. Validate uses the integer-specific helper
 * check, and Execute passes the first operand's Value, cast to PdfInteger, to context.Tr.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Tr : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Tr; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextState; }
		}

		public int Page
		{
			get { return 252; }
		}

		/// <summary>
		/// The cast is to PdfInteger rather than PdfNumber, so it relies on CheckOperandsInteger
		/// having accepted the operand.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Tr(((PdfInteger)operands[0]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperandsInteger(this, operands);
		}
	}
}
