/*
 * Selects the cipher family, RC4 or AES, with RC4 as the default value 0.
 */
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	internal enum PdfEncryptionAlgorithm
	{
		RC4,
		AES
	}
}
#pragma warning restore
