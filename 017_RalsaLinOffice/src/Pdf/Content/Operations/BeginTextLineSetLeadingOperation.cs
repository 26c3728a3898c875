/*
 * Describes operator TD in the TextPositioning category. Validate expects two numbers, and Execute
 * unwraps both PdfNumber values and hands them to context.TD in operand order.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class TD : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.TD; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextPositioning; }
		}

		public int Page
		{
			get { return 257; }
		}

		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			// The casts are unchecked, so Execute must run only on operands that passed Validate,
			// because a non-number in either slot makes the cast fail. For example, operands 0 and
			// -14 reach the context as TD(0, -14).
			context.TD(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, PdfBasicObjectType.Number);
		}
	}
}
