/*
 * Gathers the certificates, revocation lists and OCSP responses used to validate a signature into
 * three read-only lists fixed at construction. Each list is built by CreateList, so a null input
 * becomes an empty list and a null item is rejected.
 */
namespace RalsaLin.Pdf.Forms
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    using RalsaLin.Pdf.Security;

    internal sealed class PdfSignatureValidationInfo
    {
        public IList<PdfCertificate> Certificates { get; }
        public IList<PdfCertificateRevocationList> CertificateRevocationLists { get; }
        public IList<PdfOnlineCertificateStatusProtocolResponse> OnlineCertificateStatusProtocolResponses { get; }

        public PdfSignatureValidationInfo(IEnumerable<PdfCertificate> certificates, IEnumerable<PdfCertificateRevocationList> certificateRevocationLists, IEnumerable<PdfOnlineCertificateStatusProtocolResponse> onlineCertificateStatusProtocolResponses)
        {
            this.Certificates = CreateList(certificates, nameof(certificates));
            this.CertificateRevocationLists = CreateList(certificateRevocationLists, nameof(certificateRevocationLists));
            this.OnlineCertificateStatusProtocolResponses = CreateList(onlineCertificateStatusProtocolResponses, nameof(onlineCertificateStatusProtocolResponses));
        }
        public override string ToString() => $"Certificates: {this.Certificates.Count}, CRLs: {this.CertificateRevocationLists.Count}, OCSP responses: {this.OnlineCertificateStatusProtocolResponses.Count}";

        /// <summary>
        /// Returns the shared empty collection for null or empty input, and throws
        /// ArgumentNullException naming the parameter if any item is null. Otherwise it wraps a
        /// copied array read-only, so later changes to the caller's sequence do not show in the
        /// list.
        /// </summary>
        private static IList<T> CreateList<T>(IEnumerable<T> sequence, string paramName)
        {
            if (sequence == null)
            {
                return Empty<T>.Collection;
            }
            if (sequence.Any(item => item == null))
            {
                throw new ArgumentNullException(paramName);
            }
            var array = sequence.ToArray();
            if (array.Length == 0)
            {
                return Empty<T>.Collection;
            }

            return Array.AsReadOnly(array);
        }
    }
}
