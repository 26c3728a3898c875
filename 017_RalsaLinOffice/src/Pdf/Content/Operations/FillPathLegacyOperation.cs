/*
 * Describes operator F in the PathPainting category. It has the fixed number 143, an empty operand
 * check and a no-argument context call, and the type is marked obsolete in favour of f.
 */
using System;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	/// <summary>
	/// Code that names this type gets an obsolete warning pointing to f, but the type still works
	/// as a normal operator entry.
	/// </summary>
	[Obsolete("Use f instead.")]
	internal sealed class F : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.F; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.PathPainting; }
		}

		public int Page
		{
			get { return 143; }
		}

		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			context.F();
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperands(this, operands);
		}
	}
}
