/*
 * Wraps the raw bytes of an OCSP response and decodes them lazily through the default crypto
 * service on first access to Data. Certificates are built from the decoded response's embedded
 * list on first access, and both results are cached in fields. RawDataUnsafe returns the stored
 * array itself, while GetRawData returns a copy.
 */
namespace RalsaLin.Pdf.Security
{
    using RalsaLin.Cryptography.X509;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;

    sealed class PdfOnlineCertificateStatusProtocolResponse
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly byte[] rawData;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        OnlineCertificateStatusProtocolResponseData data;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfCertificate[] certificates;

        /// <summary>
        /// The array is stored without copying, so the caller's later changes to it show through.
        /// </summary>
        public PdfOnlineCertificateStatusProtocolResponse(byte[] rawData)
            => this.rawData = rawData ?? throw new ArgumentNullException(nameof(rawData));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal byte[] RawDataUnsafe => rawData;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal OnlineCertificateStatusProtocolResponseData Data => data ?? (data = PdfCryptoService.Default.GetOnlineCertificateStatusProtocolResponseData(rawData));
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IList<PdfCertificate> Certificates
        {
            get
            {
                // A null or empty embedded list maps to a shared empty array; otherwise each entry
                // becomes one PdfCertificate.
                if (certificates == null)
                {
                    IList<byte[]> data = Data.GetCertificates();
                    if (data == null || data.Count == 0)
                        certificates = Empty<PdfCertificate>.Array;
                    else
                    {
                        certificates = new PdfCertificate[data.Count];
                        for (var i = 0; i < certificates.Length; i++)
                            certificates[i] = new PdfCertificate(data[i]);
                    }
                }
                return certificates;
            }
        }

        public byte[] GetRawData() => (byte[])rawData.Clone();
    }
}
