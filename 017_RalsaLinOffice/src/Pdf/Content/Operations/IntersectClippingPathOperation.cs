/*
 * Describes operator W in the ClippingPaths category. It reports the fixed number 146, validates
 * against no expected operand types, and executes by calling context.W().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class W : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.W; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.ClippingPaths; }
		}

		public int Page
		{
			get { return 146; }
		}

		/// <summary>
		/// The operand list is ignored, so the context call takes no arguments.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.W();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
