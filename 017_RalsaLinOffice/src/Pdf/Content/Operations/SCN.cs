/*
 * Describes operator SCN in the Color category, whose operands are numbers optionally ended by a
 * name. Execute inspects the last operand to split the list. If every operand is a number, the
 * whole list goes to the context with a null name. Otherwise the leading operands and the trailing
 * PdfName are passed separately. Validate hands the helper Number plus the combined Number | Name
 * flags.
 */
using System.Linq;

using RalsaLin.Office.Pdf.Objects;

using NI = RalsaLin.Office.Pdf;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class SCN : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.SCN; }
		}

		public PdfContentOperatorCategory Category
		{
			get { return PdfContentOperatorCategory.Color; }
		}

		public int Page
		{
			get { return 180; }
		}

		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
			// Reading the last element needs at least one operand, because an empty list would
			// index at -1 here.
			NI.Objects.PdfBasicObject last = operands[operands.Count - 1];
			// For example, operands 0.2 0.5 /P1 give the sequence 0.2 0.5 plus /P1. Operands 0.2
			// 0.5 0.9 go through whole with a null name, and a lone /P1 gives a null sequence plus
			// /P1. Take is deferred, so the sequence reads operands only when the context
			// enumerates it.
			if (last.ObjectType == PdfBasicObjectType.Number)
				context.SCN(operands, null);
			else
				context.SCN(operands.Count > 1 ? operands.Take(operands.Count - 1) : null, (NI.Objects.PdfName)last);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number, PdfValueTypes.Number | PdfValueTypes.Name);
		}
	}
}
