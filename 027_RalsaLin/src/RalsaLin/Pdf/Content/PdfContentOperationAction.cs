/*
 * Actions for a content operation; Execute is zero and so the default.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
	internal enum PdfContentOperationAction
	{
		Execute,

        Postpone,

        Report,

		Skip,
	}
}
