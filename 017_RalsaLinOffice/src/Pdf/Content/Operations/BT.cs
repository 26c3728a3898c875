/*
 * Describes operator BT to the dispatcher. It reports the TextObjects category and the fixed
 * number 256, validates against no expected operand types, and executes by calling context.BT().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class BT : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.BT; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextObjects; }
		}

		public int Page
		{
			get { return 256; }
		}

		/// <summary>
		/// No operand is read, so the context call carries no arguments whatever the list holds.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.BT();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
