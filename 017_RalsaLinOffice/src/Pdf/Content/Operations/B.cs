/*
 * Describes operator B to the content dispatcher. It reports the PathPainting category and the
 * fixed number 143, validates against an empty list of expected operand types, and executes by
 * calling context.B() with no arguments.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class B : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.B; }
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
		/// The operand list is never read here, so how stray operands are treated is decided only
		/// by Validate.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.B();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
