/*
 * Selects the RSA signature padding, PKCS#1 or PSS, with Pkcs1 as the default value 0.
 */
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	internal enum PdfRSASignaturePaddingMode
	{
		Pkcs1,
		Pss
	}
}
#pragma warning restore
