/*
 * Tells stream data transforms whether they run while reading or while writing.
 */
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects
{
	internal enum PdfStreamDataMode
	{
		Read,
		Write
	}
}
#pragma warning restore
