/*
 * Describes operator sc in the Color category. Validate checks every operand against Number, and
 * Execute passes the entire operand list to context.sc.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class sc : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.sc; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.Color; }
		}

		public int Page
		{
			get { return 180; }
		}

		/// <summary>
		/// No count is checked by this class, so the context decides how many number operands it
		/// consumes.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.sc(operands);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number);
		}
	}
}
