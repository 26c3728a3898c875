/*
 * Bit flags for a form's signature state; their values match the bits of the PDF SigFlags entry.
 */
using System;
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	[ Flags ]
	internal enum PdfSignatureFlags
	{
		None = 0,

		SignaturesExist = 1,

		AppendOnly = 2
	}
}

#pragma warning restore
