/*
 * Sends OCSP requests over HTTP or HTTPS through HttpUtility and rejects any other URL scheme. It
 * is used through one shared instance and keeps no state of its own.
 */
using System;

namespace RalsaLin.Cryptography.X509.Transports {
    internal sealed class NetworkOnlineCertificateStatusProtocolClient : IOnlineCertificateStatusProtocolClient {

        public static readonly NetworkOnlineCertificateStatusProtocolClient Instance = new NetworkOnlineCertificateStatusProtocolClient();

        private NetworkOnlineCertificateStatusProtocolClient() {}

        /// <summary>
        /// The request is posted with no credentials, certificates or proxy. A response whose
        /// status is not 200, or whose type is not "application/ocsp-response", throws.
        /// </summary>
        public byte[] GetOnlineCertificateStatusProtocolResponse(string url, byte[] onlineCertificateStatusProtocolRequestBytes) {
            var scheme = HttpUtility.GetScheme(url);
            if (scheme == "http" || scheme == "https")
                return HttpUtility.GetResponse(url, "POST", "application/ocsp-request", onlineCertificateStatusProtocolRequestBytes, null, null, null, null, null, "application/ocsp-response");
            // Reached for schemes such as ldap or ftp, which this client cannot send over.
            throw new InvalidOperationException(string.Format("Unknown protocol '{0}' in Online Certificate Status Protocol (OCSP) responder's URL '{1}'.", scheme, url));
        }
    }
}
