/*
 * Describes operator scn in the Color category, with number operands optionally ended by a name.
 * Execute checks the last operand. An all-number list goes to the context whole with a null name,
 * and otherwise the preceding operands and the trailing PdfName are split apart. Validate passes
 * Number and the combined Number | Name flags.
 */
using System.Linq;

using RalsaLin.Office.Pdf.Objects;

using NI = RalsaLin.Office.Pdf;

namespace RalsaLin.Office.Pdf.Content.Operations
{
	internal sealed class scn : IPdfContentOperationInfo
	{
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.scn; }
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
			// At least one operand must be present, since an empty list makes this index -1.
			NI.Objects.PdfBasicObject last = operands[operands.Count - 1];
			// For example, operands 1 0 0 pass whole with a null name, and 0.3 /Pat gives the
			// sequence 0.3 plus /Pat. A lone /Pat gives null plus /Pat, because Count > 1 is
			// false.
			if (last.ObjectType == PdfBasicObjectType.Number)
				context.scn(operands, null);
			else
				context.scn(operands.Count > 1 ? operands.Take(operands.Count - 1) : null, (NI.Objects.PdfName)last);
		}

		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number, PdfValueTypes.Number | PdfValueTypes.Name);
		}
	}
}
