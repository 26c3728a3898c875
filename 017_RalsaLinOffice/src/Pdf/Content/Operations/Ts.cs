/*
 * Describes operator Ts in the TextState category with the fixed number 252. Validate expects one
 * number, and Execute forwards its unwrapped Value to context.Ts.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Ts : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Ts; }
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
		/// Only operands[0] is read. For example, operand -3 becomes Ts(-3).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Ts(((PdfNumber)operands[0]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
		}
	}
}
