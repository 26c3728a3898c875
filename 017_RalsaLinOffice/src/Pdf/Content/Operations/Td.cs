/*
 * Describes operator Td in the TextPositioning category. Validate expects two numbers, and Execute
 * unwraps both and passes them to context.Td in operand order.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Td : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Td; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextPositioning; }
		}

		public int Page
		{
			get { return 257; }
		}

		/// <summary>
		/// Argument order follows operand order, so operands 72 and 700 become Td(72, 700). A
		/// non-number in either slot makes the unchecked cast fail.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Td(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, PdfBasicObjectType.Number);
		}
	}
}
