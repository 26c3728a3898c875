/*
 * Sends timestamp requests to an HTTP or HTTPS address, passing along any credentials, client
 * digital IDs and proxy set on the instance.
 */
using System.Collections.Generic;
using System.Net;

namespace RalsaLin.Cryptography.X509.Transports {
    internal sealed class HttpTimeStampClient : NetworkTimeStampClient {

        public string? UserName { get; set; }

        public string? Password { get; set; }

        public string? AccessToken { get; set; }

        public IList<IDigitalId> ClientDigitalIds { get; } = new List<IDigitalId>();

        public IWebProxy? Proxy { get; set; }

        internal HttpTimeStampClient(string address) : base(address) {}

        public override byte[] GetTimeStampResponse(byte[] timeStampRequestBytes) {
            // The request goes out as a POST, and anything but an "application/timestamp-reply"
            // response throws from HttpUtility.
            return HttpUtility.GetResponse(Address, "POST", "application/timestamp-query", timeStampRequestBytes, UserName, Password, AccessToken, ClientDigitalIds, Proxy, "application/timestamp-reply");
        }
    }
}
