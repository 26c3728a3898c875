/*
 * Grades read-only protection as none, shallow or deep, with None as the default value 0.
 */
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects
{
	internal enum PdfReadOnlyLevel
	{
		[ UsedImplicitly ]
		None,
		[ UsedImplicitly ]
		Shallow,
		[ UsedImplicitly ]
		Deep
	}
}
#pragma warning restore
