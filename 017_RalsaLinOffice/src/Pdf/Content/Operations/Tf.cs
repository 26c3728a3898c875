/*
 * Describes operator Tf in the TextState category. Validate expects a name followed by a number,
 * and Execute passes the PdfName and the number's Value to context.Tf.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Tf : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Tf; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextState; }
		}

		public int Page
		{
			get { return 252; }
		}

		/// <summary>
		/// Index 0 is cast to PdfName and index 1 to PdfNumber, matching the order given to
		/// Validate, so changing one side alone breaks the cast. For example, /F1 12 becomes
		/// Tf(/F1, 12).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Tf((PdfName)operands[0], ((PdfNumber)operands[1]).Value);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name, PdfBasicObjectType.Number);
		}
	}
}
