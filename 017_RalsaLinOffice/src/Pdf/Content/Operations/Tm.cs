/*
 * Describes operator Tm in the TextPositioning category. Validate uses the helper's type-and-count
 * overload to require six numbers, and Execute unwraps operands 0 to 5 and passes them to
 * context.Tm in order.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Tm : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Tm; }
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
		/// Indices 0 to 5 are read, so the count of 6 in Validate must match. For example, 1 0 0 1
		/// 72 700 becomes Tm(1, 0, 0, 1, 72, 700).
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Tm(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value,
				((PdfNumber)operands[3]).Value, ((PdfNumber)operands[4]).Value, ((PdfNumber)operands[5]).Value);
		}

		/// <summary>
		/// This overload takes a single type plus a count, rather than one type per operand.
		/// </summary>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 6);
		}
	}
}
