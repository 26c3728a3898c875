/*
 * Lists the signature formats, each paired through PdfEnumName with a string, where Unknown
 * carries null. PKCS1 and PKCS7_SHA1 are marked Obsolete, so any code that refers to either one
 * gets a compiler warning.
 */
using System;

namespace RalsaLin.Pdf.Forms {
    internal enum PdfSignatureFormat {
        [PdfEnumName(null)]
        Unknown,

        [Obsolete("PKCS#1 signatures are deprecated with PDF 2.0. Use PKCS7 or CAdES instead.")]
        [PdfEnumName("adbe.x509.rsa_sha1")]
        PKCS1,

        [PdfEnumName("adbe.pkcs7.detached")]
        PKCS7,

        [Obsolete("PKCS#7 SHA-1 signatures are deprecated with PDF 2.0. Use PKCS7 or CAdES instead.")]
        [PdfEnumName("adbe.pkcs7.sha1")]
        PKCS7_SHA1,

        [PdfEnumName("ETSI.CAdES.detached")]
        CAdES,

        [PdfEnumName("ETSI.RFC3161")]
        RFC3161,
    }
}
