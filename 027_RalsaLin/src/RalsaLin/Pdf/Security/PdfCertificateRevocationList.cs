/*
 * Holds the encoded bytes of a certificate revocation list and parses them with
 * PdfCryptoService.Default only when Data is first read, then caches the result. RawDataUnsafe
 * hands out the stored array itself, while GetRawData returns a copy.
 */
using System;
using System.Diagnostics;
using RalsaLin.Cryptography.X509;

namespace RalsaLin.Pdf.Security
{
    /// <summary>Represents an X.509 revocation list (CRL).</summary>
    internal sealed class PdfCertificateRevocationList
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly byte[] rawData;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CertificateRevocationListData data;

        /// <summary>
        /// The array is kept as given, not copied, and null is rejected.
        /// </summary>
        public PdfCertificateRevocationList(byte[] rawData) => this.rawData = rawData ?? throw new ArgumentNullException(nameof(rawData));

        // ---

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal byte[] RawDataUnsafe => rawData;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CertificateRevocationListData Data
        {
            get
            {
                // Later reads reuse the parsed result.
                if (data == null) data = PdfCryptoService.Default.GetCertificateRevocationListData(rawData);
                return data;
            }
        }

        // ---

        public byte[] GetRawData() => (byte[]) rawData.Clone();
    }
}
