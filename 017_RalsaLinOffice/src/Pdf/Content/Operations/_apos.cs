/*
 * Describes operator _apos in the TextShowing category with the fixed number 258. Validate expects
 * one string operand, and Execute passes it, cast to PdfString, to context._apos.
 */
using System;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class _apos : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator._apos; }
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
		/// The string object is forwarded as is, with no inspection of its contents here.
		/// </summary>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context._apos((PdfString)operands[0]);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.String);
		}
	}
}
