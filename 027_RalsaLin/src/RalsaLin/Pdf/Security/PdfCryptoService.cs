/*
 * Supplies the PDF-specific composite crypto service: a shared Default built from
 * DefaultInstances, an exception type for when no underlying service can perform an operation, and
 * a lookup from hash algorithm object identifiers to PdfHashAlgorithm.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Cryptography;

namespace RalsaLin.Pdf.Security
{
    internal sealed class PdfCryptoService : CryptoService.CompositeCryptoService
    {
        private static readonly Dictionary<string, PdfHashAlgorithm> hashAlgorithms;

        static PdfCryptoService()
        {
            // Keys are dotted OID strings compared ordinally, so a lookup must match the exact
            // text, with no case or whitespace differences.
            hashAlgorithms = new Dictionary<string, PdfHashAlgorithm>(StringComparer.Ordinal)
            {
                { "1.2.840.113549.2.5", PdfHashAlgorithm.MD5 },
                { "1.3.14.3.2.26", PdfHashAlgorithm.SHA1 },
                { "1.3.36.3.2.1", PdfHashAlgorithm.RIPEMD160 },
                { "2.16.840.1.101.3.4.2.1", PdfHashAlgorithm.SHA256 },
                { "2.16.840.1.101.3.4.2.2", PdfHashAlgorithm.SHA384 },
                { "2.16.840.1.101.3.4.2.3", PdfHashAlgorithm.SHA512 }
            };

            Default = new PdfCryptoService(DefaultInstances);
        }

        internal PdfCryptoService(CryptoService[] cryptoServices)
            : base(cryptoServices)
        {
        }

        protected override Exception CreateOperationNotAvailableException(CryptoService[] cryptoServices)
        {
            return new PdfCryptoServiceOperationNotAvailableException(cryptoServices);
        }

        public static PdfHashAlgorithm ToHashAlgorithm(string oid)
        {
            // A null OID and any OID missing from the table both give Unknown instead of throwing.
            return oid != null && hashAlgorithms.TryGetValue(oid, out var algorithm)
                ? algorithm
                : PdfHashAlgorithm.Unknown;
        }

        public static readonly CryptoService Default;
    }
}
