/*
 * Enumerates the crypt filter methods with their PDF CFM names: V2 is based on RC4, AESV2 uses
 * 128-bit AES, and AESV3 uses 256-bit AES.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	[ Obfuscation ]
	internal enum PdfCryptFilterMethod
	{
		/// <summary>
		/// Unknown is 0 and carries a null name string.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( null ) ]
		Unknown,

		[ UsedImplicitly, PdfEnumName( "None" ) ]
		None,
		[ UsedImplicitly, PdfEnumName( "V2" ) ]
		V2,
		[ UsedImplicitly, PdfEnumName( "AESV2" ) ]
		AESV2,
		[ UsedImplicitly, PdfEnumName( "AESV3" ) ]
		AESV3
	}
}
#pragma warning restore
