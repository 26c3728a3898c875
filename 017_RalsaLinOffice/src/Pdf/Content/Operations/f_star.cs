/*
 * Describes operator f_star in the PathPainting category. It reports the fixed number 143,
 * validates against no expected operand types, and executes by calling context.f_star().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class f_star : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.f_star; }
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
		/// Nothing is read from the operand list here.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.f_star();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
