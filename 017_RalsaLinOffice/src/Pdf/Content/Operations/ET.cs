/*
 * Describes operator ET to the dispatcher. It reports the TextObjects category and the fixed
 * number 256, validates against no expected operand types, and executes by calling context.ET().
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class ET : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.ET; }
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
		/// Nothing is read from operands, so the context gets no arguments for this operator.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.ET();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
