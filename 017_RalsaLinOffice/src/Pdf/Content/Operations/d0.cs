/*
 * Describes operator d0 in the Type3Fonts category with the fixed number 268. Validate requires
 * two numbers through the type-and-count overload, and Execute passes both unwrapped values to
 * context.d0.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class d0 : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.d0; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.Type3Fonts; }
		}

		public int Page
		{
			get { return 268; }
		}

		/// <summary>
		/// The count of 2 in Validate matches the two indices read here. For example, 500 0 becomes
		/// d0(500, 0).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.d0(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 2);
		}
	}
}
