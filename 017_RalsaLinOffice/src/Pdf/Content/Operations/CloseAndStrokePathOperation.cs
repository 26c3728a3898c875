/*
 * Describes operator s to the dispatcher. It reports the PathPainting category and the fixed
 * number 143, validates against no expected operand types, and executes by calling context.s().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class s : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.s; }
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
		/// No operand is consulted, so the context receives nothing from the list.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.s();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
