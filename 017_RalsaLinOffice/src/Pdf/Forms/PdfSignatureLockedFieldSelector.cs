/*
 * Selects which fields a signature locks: all fields, only the listed fields, or every field
 * except the listed ones.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	[Obfuscation]
	internal enum PdfSignatureLockedFieldSelector
	{
		[ UsedImplicitly ]
		All = 0,

		[ UsedImplicitly ]
		Include = 1,
		[ UsedImplicitly ]
		Exclude = 2
	}
}
#pragma warning restore
