/*
 * Describes operator cs in the Color category. Validate expects one name operand, and Execute
 * passes operands[0], cast to PdfName, to context.cs.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class cs : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.cs; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.Color; }
		}

		public int Page
		{
			get { return 179; }
		}

		/// <summary>
		/// The cast holds only when Validate has confirmed a name in the first slot.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.cs((PdfName)operands[0]);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
		}
	}
}
