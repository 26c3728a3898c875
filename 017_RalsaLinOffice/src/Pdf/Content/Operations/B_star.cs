/*
 * Describes operator B_star to the dispatcher. It reports the PathPainting category and the fixed
 * number 143, validates against no expected operand types, and executes by calling
 * context.B_star().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class B_star : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.B_star; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.PathPainting; }
		}

		public int Page
		{
			get { return 143; }
		}

		/// <summary>
		/// The operands are ignored here, so anything passed is relevant only to Validate's check.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.B_star();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
