/*
 * Enumerates signature formats together with the names written as the PDF SubFilter value; Unknown
 * is 0 and carries a null name string.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	internal enum PdfSignatureFormat
	{
		[ UsedImplicitly, PdfEnumName( null ) ]
		Unknown,
		/// <summary>
		/// Because the Obsolete attribute is given false, using the PKCS#1 or the PKCS#7 SHA-1
		/// member raises a compiler warning rather than an error.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( "adbe.x509.rsa_sha1" ), Obsolete( "PKCS#1 signatures are deprecated with PDF 2.0. Use PKCS7 or CAdES instead.", false ) ]
		PKCS1,
		/// <summary>
		/// PKCS7 and CAdES, which are detached formats, and RFC3161 carry no Obsolete mark.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( "adbe.pkcs7.detached" ) ]
		PKCS7,
		[ UsedImplicitly, PdfEnumName( "adbe.pkcs7.sha1" ), Obsolete( "PKCS#7 SHA-1 signatures are deprecated with PDF 2.0. Use PKCS7 or CAdES instead.", false ) ]
		PKCS7_SHA1,
		[ UsedImplicitly, PdfEnumName( "ETSI.CAdES.detached" ) ]
		CAdES,
		[ UsedImplicitly, PdfEnumName( "ETSI.RFC3161" ) ]
		RFC3161
	}
}
#pragma warning restore
