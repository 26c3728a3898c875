/*
 * Describes operator Tj in the TextShowing category with the fixed number 258. Validate expects
 * one string operand, and Execute forwards it, cast to PdfString, to context.Tj.
 */
using System;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class Tj : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Tj; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.TextShowing; }
		}

		public int Page
		{
			get { return 258; }
		}

		/// <summary>
		/// The PdfString object is handed over whole, and no decoding of its contents happens in
		/// this class.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.Tj((PdfString)operands[0]);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.String);
		}
	}
}
