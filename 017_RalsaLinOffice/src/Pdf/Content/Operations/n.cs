/*
 * Describes operator n in the PathPainting category. It reports the fixed number 143, validates
 * against no expected operand types, and executes by calling context.n().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class n : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.n; }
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
		/// No operands are read, so only Validate handles whatever the list holds.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.n();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
