/*
 * Holds the encoded bytes of a certificate revocation list and parses them lazily through
 * PdfCryptoService.Default on the first read of Data, keeping the parsed result in a field. The
 * bytes are handed out either as the stored array itself or as a copy.
 */
using RalsaLin.Office.Cryptography.X509;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Security
{
    sealed internal class PdfCertificateRevocationList
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly byte[] rawData;

        public PdfCertificateRevocationList(byte[] rawData)
        {
            // The array is kept as given, not copied.
            this.rawData = rawData ?? throw new ArgumentNullException(nameof(rawData));
        }

        /// <summary>
        /// Returns the stored array itself, so any write to it changes this list's bytes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal byte[] RawDataUnsafe => rawData;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CertificateRevocationListData data;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CertificateRevocationListData Data
        {
            get
            {
                // A null result is not cached, so the next read parses again.
                if (data == null)
                    data = PdfCryptoService.Default.GetCertificateRevocationListData(rawData);

                return data;
            }
        }

        /// <summary>
        /// Возвращает копию данных списка отзыва сертификата.
        /// </summary>
        /// <returns>Массив байтов, представляющий данные списка отзыва сертификата.</returns>
        public byte[] GetRawData() => (byte[])rawData.Clone();
    }
}
