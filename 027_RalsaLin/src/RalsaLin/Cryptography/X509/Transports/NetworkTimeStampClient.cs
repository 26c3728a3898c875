/*
 * Base for timestamp clients that reach a timestamp authority over the network. Create picks the
 * HTTP or TCP subclass from the address scheme, and each subclass sends the encoded request and
 * returns the raw response bytes.
 */
using System;

namespace RalsaLin.Cryptography.X509.Transports {
    internal abstract class NetworkTimeStampClient : ITimeStampClient {

        public string Address { get; }

        protected NetworkTimeStampClient(string address) {
            Address = address;
        }

        /// <summary>
        /// The scheme comes from UriBuilder. "http" and "https" both map to the HTTP client, "tcp"
        /// maps to the TCP client, and any other scheme throws before a connection is tried.
        /// </summary>
        public static NetworkTimeStampClient Create(string address) {
            var scheme = HttpUtility.GetScheme(address);
            switch (scheme) {
                case "http":
                case "https":
                    return new HttpTimeStampClient(address);
                case "tcp":
                    return new TcpTimeStampClient(address);
                default:
                    throw new InvalidOperationException(string.Format("Unknown protocol '{0}' in Timestamp Authority (TSA) address '{1}'.", scheme, address));
            }
        }

        public abstract byte[] GetTimeStampResponse(byte[] timeStampRequestBytes);
    }
}
