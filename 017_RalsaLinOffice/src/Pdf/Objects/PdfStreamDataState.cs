/*
 * Tells whether stream data is held decoded or encoded; Decoded is the default value 0.
 */
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects
{
	internal enum PdfStreamDataState
	{
		Decoded,
		Encoded
	}
}
#pragma warning restore
