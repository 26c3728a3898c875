/*
 * Runs the HTTP exchanges for the timestamp and OCSP clients. The long GetResponse overload builds
 * an HttpWebRequest, adds an authorization header, client certificates and a proxy if given, and
 * writes the body. It then checks the status and content type, reads the whole body into memory
 * and decodes it if it is base64-encoded. The digital ID wrappers it creates are disposed in a
 * finally block, whether the call returns or throws.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using RalsaLin.Cryptography.Impl.DotNet;
using RalsaLin.IO;

namespace RalsaLin.Cryptography.X509.Transports {
    internal static class HttpUtility {

        public static string GetScheme(string address) {
            return new UriBuilder(address).Scheme;
        }

        public static bool IsHttp(string address) {
            var scheme = GetScheme(address);
            if (scheme == "http" || scheme == "https")
                return true;
            return false;
        }

        /// <summary>
        /// A request with no body, no credentials and no check of the response's content type.
        /// </summary>
        public static byte[] GetResponse(string requestUriString, string method) {
            return GetResponse(requestUriString, method, null, null, null, null, null, null, null, null);
        }

        public static byte[] GetResponse(string requestUriString, string method, string requestContentType, byte[] requestBytes, string? userName, string? password, string? accessToken, IList<IDigitalId>? clientDigitalIds, IWebProxy? proxy, string? expectedResponseContentType) {
            List<DotNetDigitalId>? dotNetDigitalIds = null;
            try {
                var request = (HttpWebRequest)WebRequest.Create(requestUriString);
                request.Method = method;
                // Basic auth is used only when both user name and password are non-empty, and it
                // then takes precedence. The bearer token is sent only when Basic is not used.
                if (!string.IsNullOrEmpty(userName) && !string.IsNullOrEmpty(password))
                    request.Headers.Add(HttpRequestHeader.Authorization, "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(userName + ":" + password)));
                else if (!string.IsNullOrEmpty(accessToken))
                    request.Headers.Add(HttpRequestHeader.Authorization, "Bearer " + accessToken);
                // Each wrapper is kept in a list rather than disposed at once. Its certificate
                // must stay usable until the request has finished, and the finally block disposes
                // the wrappers afterwards.
                if (clientDigitalIds is not null && clientDigitalIds.Count > 0) {
                    dotNetDigitalIds = new List<DotNetDigitalId>();
                    foreach (IDigitalId clientDigitalId in clientDigitalIds) {
                        var dotNetDigitalId = new DotNetDigitalId(clientDigitalId);
                        dotNetDigitalIds.Add(dotNetDigitalId);
                        request.ClientCertificates.Add(dotNetDigitalId.Certificate);
                    }
                }
                if (proxy is not null)
                    request.Proxy = proxy;
                // When there is no body, no content type or length is set and no request stream is
                // opened, as in the two-argument overload.
                if (requestBytes is not null) {
                    request.ContentType = requestContentType;
                    request.ContentLength = requestBytes.Length;
                    using (var stream = request.GetRequestStream())
                        stream.Write(requestBytes, 0, requestBytes.Length);
                }
                using (var response = (HttpWebResponse)request.GetResponse()) {
                    // Any status other than 200 is rejected, so a success code such as 204 still
                    // throws here.
                    if (response.StatusCode != HttpStatusCode.OK)
                        throw new ProtocolViolationException(string.Format("Invalid HTTP status code '{0}' while trying to retrieve {1} from '{2}'.", response.StatusCode, expectedResponseContentType is not null ? "'" + expectedResponseContentType + "' response" : "response", requestUriString));
                    // The comparison is exact and ordinal, so a header such as
                    // "application/ocsp-response; charset=binary" fails the check.
                    if (expectedResponseContentType is not null && response.ContentType != expectedResponseContentType)
                        throw new ProtocolViolationException(string.Format("Invalid HTTP response content type '{0}' while trying to retrieve '{1}' response from '{2}'.", response.ContentType, expectedResponseContentType, requestUriString));
                    byte[] responseBytes;
                    // ContentLength is -1 when the server sends no length. Only a positive value
                    // is used as the initial MemoryStream capacity.
                    int responseLength = (int)response.ContentLength;
                    using (var stream = response.GetResponseStream())
                    using (var memoryStream = responseLength > 0 ? new MemoryStream(responseLength) : new MemoryStream()) {
                        StreamExtensions.CopyTo(stream, memoryStream);
                        responseBytes = memoryStream.ToArray();
                    }
                    var contentEncoding = response.ContentEncoding;
                    // A base64 content encoding, matched in any case, means the body is ASCII text
                    // that is decoded back into raw bytes before it is returned.
                    if (contentEncoding is not null && contentEncoding.ToLowerInvariant() == "base64")
                        responseBytes = Convert.FromBase64String(Encoding.ASCII.GetString(responseBytes));
                    return responseBytes;
                }
            }
            finally {
                if (dotNetDigitalIds is not null)
                    dotNetDigitalIds.ForEach(digitalId => digitalId.Dispose());
            }
        }
    }
}
