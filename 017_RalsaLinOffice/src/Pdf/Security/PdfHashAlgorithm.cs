/*
 * Enumerates digest algorithms with their PDF names; Unknown is 0 and carries a null name string.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	internal enum PdfHashAlgorithm
	{
		[ UsedImplicitly, PdfEnumName( null ) ]
		Unknown,
		/// <summary>
		/// Because the Obsolete attribute is given false, using MD5, SHA1 or RIPEMD160 raises a
		/// compiler warning rather than an error, and the members stay usable.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( "MD5" ), Obsolete( "The use of MD5 and SHA1 is deprecated with PDF 2.0.", false ) ]
		MD5,
		[ UsedImplicitly, PdfEnumName( "SHA1" ), Obsolete( "The use of MD5 and SHA1 is deprecated with PDF 2.0.", false ) ]
		SHA1,
		[ UsedImplicitly, PdfEnumName( "RIPEMD160" ), Obsolete( "RIPEMD160 has been superseded by the Secure Hash Algorithms SHA256 and SHA512. SHA256 and SHA512 offer better security and performance than RIPEMD160. Use RIPEMD160 only for compatibility with legacy applications and data.", false ) ]
		RIPEMD160,
		/// <summary>
		/// SHA256, SHA384 and SHA512 are the only members without an Obsolete mark.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( "SHA256" ) ]
		SHA256,
		[ UsedImplicitly, PdfEnumName( "SHA384" ) ]
		SHA384,
		[ UsedImplicitly, PdfEnumName( "SHA512" ) ]
		SHA512
	}
}
#pragma warning restore
