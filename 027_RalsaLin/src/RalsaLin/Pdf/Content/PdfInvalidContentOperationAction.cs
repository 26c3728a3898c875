/*
 * Invalid-operation actions; Fix is zero, so a default value means Fix, not None.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
	internal enum PdfInvalidContentOperationAction
	{
		Fix,
		ReportInvalid,
		ThrowException,
		TryFix,
		None,
		Throw,
		TryCorrect,
	}
}
