/*
 * Describes operator Tc in the TextState category with the fixed number 251. Validate expects one
 * number, and Execute forwards its unwrapped Value to context.Tc.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Tc : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Tc; }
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
		/// The cast depends on Validate's Number check. For example, operand 0.5 becomes Tc(0.5).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Tc(((PdfNumber)operands[0]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
		}
	}
}
