/*
 * Bit flags for access to a value; Optional is 0, so HasFlag( Optional ) is always true.
 */
using System;
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects
{
	[ Flags ]
	internal enum PdfValueOptions
	{
		Optional = 0,

		Required = 1,
		Direct = 2,
		Indirect = 4,

		SetExistingIndirect = 8
	}
}
#pragma warning restore
