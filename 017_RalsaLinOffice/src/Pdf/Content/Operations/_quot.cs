/*
 * Describes operator _quot in the TextShowing category. Validate expects two numbers then a
 * string, and Execute unwraps the two number values and passes them with the PdfString to
 * context._quot.
 */
using System;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class _quot : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator._quot; }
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
		/// Operands are read in the order Validate lists them: number, number, string. For example,
		/// 2 0 (Hi) becomes _quot(2, 0, (Hi)). A string in slot 0 or 1 makes the cast fail.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context._quot(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, (PdfString)operands[2]);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, PdfBasicObjectType.Number, PdfBasicObjectType.String);
		}
	}
}
