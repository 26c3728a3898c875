/*
 * Describes operator TJ in the TextShowing category. Validate expects one array operand, and
 * Execute passes it, cast to PdfArray, to context.TJ.
 */
using System;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class TJ : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.TJ; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextShowing; }
		}

		public int Page
		{
			get { return 259; }
		}

		/// <summary>
		/// The array's elements are not inspected by this class, so their contents reach the
		/// context unchecked here.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.TJ((PdfArray)operands[0]);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Array);
		}
	}
}
