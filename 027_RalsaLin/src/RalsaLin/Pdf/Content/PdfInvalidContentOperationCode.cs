/*
 * Reasons a content operation is invalid, numbered 0 to 4 in declaration order.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
	internal enum PdfInvalidContentOperationCode
	{
		InvalidNumberOfOperands,
		InvalidOperandType,
		InvalidOperation,
		InvalidOperandValue,
        MissingOperator
	}
}
