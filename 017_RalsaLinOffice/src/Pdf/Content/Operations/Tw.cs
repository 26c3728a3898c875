/*
 * Describes operator Tw in the TextState category with the fixed number 251. Validate expects one
 * number, and Execute passes its unwrapped Value to context.Tw.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Tw : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Tw; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextState; }
		}

		public int Page
		{
			get { return 251; }
		}

		/// <summary>
		/// The unchecked cast relies on Validate's Number check. For example, operand 2 becomes
		/// Tw(2).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Tw(((PdfNumber)operands[0]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
		}
	}
}
