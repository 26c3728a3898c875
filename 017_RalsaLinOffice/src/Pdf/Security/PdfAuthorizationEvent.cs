/*
 * Enumerates the events at which encrypted content is authorized: opening the document, or opening
 * an embedded file.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	[ Obfuscation ]
	internal enum PdfAuthorizationEvent
	{
		DocOpen,
		EFOpen
	}
}
#pragma warning restore
