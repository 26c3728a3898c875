/*
 * Describes one content operator: its PdfContentOperator and category, a Validate step that
 * returns invalid-operation details for an operand list, and Execute, which hands operands to an
 * IPdfBasicContentContext.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
    internal interface IPdfContentOperationInfo
    {
        PdfContentOperator Operator { get; }
        PdfContentOperatorCategory Category { get; }

        int Page { get; }

        PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands);

        void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context);
    }
}
