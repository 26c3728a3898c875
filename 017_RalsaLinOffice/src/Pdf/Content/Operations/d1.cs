/*
 * Describes operator d1 in the Type3Fonts category with the fixed number 269. Validate requires
 * six numbers through the type-and-count overload, and Execute unwraps operands 0 to 5 in order
 * and passes them to context.d1.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class d1 : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.d1; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.Type3Fonts; }
		}

		public int Page
		{
			get { return 269; }
		}

		/// <summary>
		/// All six indices are read, so Validate's count of 6 must stay in step with this call. For
		/// example, 500 0 10 -20 490 700 becomes d1(500, 0, 10, -20, 490, 700).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.d1(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value,
				((PdfNumber)operands[2]).Value, ((PdfNumber)operands[3]).Value,
				((PdfNumber)operands[4]).Value, ((PdfNumber)operands[5]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 6);
		}
	}
}
