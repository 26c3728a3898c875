/*
 * Describes operator SC in the Color category. Validate asks the helper to check every operand
 * against Number, and Execute hands the whole operand list to context.SC.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class SC : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.SC; }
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
		/// The list goes through as is, with no count supplied by this class, so the context
		/// decides how many numbers it uses.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.SC(operands);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number);
		}
	}
}
