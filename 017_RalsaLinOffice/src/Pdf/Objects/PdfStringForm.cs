/*
 * Selects how a PDF string is written: as a literal in parentheses or as hexadecimal in angle
 * brackets.
 */
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable
namespace RalsaLin.Office.Pdf.Objects
{
	internal enum PdfStringForm
	{
		[ UsedImplicitly ]
		Literal,
		[ UsedImplicitly ]
		Hexadecimal
	}
}
#pragma warning restore
