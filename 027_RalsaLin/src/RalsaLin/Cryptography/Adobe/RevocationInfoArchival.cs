using System.Collections.Generic;

namespace RalsaLin.Cryptography.Adobe
{
    /// <summary>
    /// Revocation info archival.
    /// </summary>
    internal sealed class RevocationInfoArchival
    {
        /// <summary>
        /// Binary certificate revocation lists (CRLs).
        /// The first item should contain CRLs of the end user certificate.
        /// The second item should contain CRLS of the intermediate (time stamp) authority certificate.
        /// </summary>
        public IList<byte[]> CertificateRevocationLists { get; } = new List<byte[]>();
        /// <summary>
        /// Binary Online Certificate Status Responses (OCSPs, RFC 2560 PKIX Online Certificate Status Protocol).
        /// The first item should contain OCSPs of the end user certificate.
        /// The second item should contain OCSPs of the intermediate (time stamp) authority certificate.
        /// </summary>
        public IList<byte[]> OnlineCertificateStatusProtocolResponses { get; } = new List<byte[]>();
    }
}
