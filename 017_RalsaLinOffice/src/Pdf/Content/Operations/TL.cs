/*
 * Describes operator TL in the TextState category with the fixed number 252. Validate expects one
 * number, and Execute passes its unwrapped Value to context.TL.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class TL : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.TL; }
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
		/// Only the numeric Value is forwarded, not the PdfNumber object. For example, operand 12
		/// becomes TL(12).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.TL(((PdfNumber)operands[0]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
		}
	}
}
