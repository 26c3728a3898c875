/*
 * Describes operator T_star in the TextPositioning category. It reports the fixed number 258,
 * validates against no expected operand types, and executes by calling context.T_star().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class T_star : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.T_star; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextPositioning; }
		}

		public int Page
		{
			get { return 258; }
		}

		/// <summary>
		/// No operands are read, so the context gets no arguments.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.T_star();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
