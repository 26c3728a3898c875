/*
 * Enumerates the PAdES baseline levels in ascending order from 1 to 4, with None as 0.
 */
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	internal enum PdfSignatureLevel
	{
		None = 0,

		PAdES_B_B = 1,
		PAdES_B_T = 2,
		PAdES_B_LT = 3,
		PAdES_B_LTA = 4
	}
}
#pragma warning restore
