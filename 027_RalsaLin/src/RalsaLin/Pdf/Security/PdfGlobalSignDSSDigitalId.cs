/*
 * Implements a PDF digital ID whose signing key is held by a remote signing service reached
 * through JSON requests over HTTPS. The constructor checks its settings, logs in with client
 * certificates to obtain a bearer token, then requests an identity whose signing certificate and
 * OCSP response become this ID's certificate and validation data. Signing and timestamping send a
 * hex-encoded SHA-256 digest in the request path and decode the hex reply. Every call goes through
 * Get, which builds and sends the request, and ToResponse, which deserializes OK replies and
 * throws WebException otherwise. Creating a new identity clears both cached validation infos so
 * they are rebuilt for the new certificate.
 */
namespace RalsaLin.Pdf.Security
{
    using RalsaLin.Pdf.Forms;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Reflection;
    using System.Runtime.Serialization;
    using System.Runtime.Serialization.Json;
    using System.Security.Cryptography;
    using System.Security.Cryptography.X509Certificates;
    using System.Text;
    using System.Threading;

    sealed class PdfGlobalSignDSSDigitalId : PdfDigitalId
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly SecurityProtocolType securityProtocol = SecurityProtocolType.Tls12;
        /// <summary>
        /// Upper bound on attempts in Sign and GetRateLimited; if every attempt gets a retryable
        /// status, the last response goes to ToResponse, which throws because it is not OK.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly int maxRetryCount = 5;
        /// <summary>
        /// UTF-8 without a byte-order mark, so request bodies written through StreamWriter carry no
        /// BOM before the JSON; also used to decode responses and local JSON parsing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly Encoding utf8Encoding = new UTF8Encoding(encoderShouldEmitUTF8Identifier: false);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly X509Certificate2Collection clientCertificates;

        /// <summary>
        /// Built once in the constructor and reposted on every re-login, so the key and secret stay
        /// in memory for the object's lifetime.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly string loginRequestJson;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly string baseUrl;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Func<string, Type, object> jsonDeserializer;

        /// <summary>
        /// Zero or negative means the timestamper measures a real token instead of using this
        /// value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int estimatedTimestampTokenLength;

        /// <summary>
        /// Milliseconds to sleep after a 429 reply, computed as 1000 integer-divided by allowed
        /// requests per second: 1 gives 1000, 3 gives 333, and more than 1000 per second gives 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int identityMillisecondsTimeout;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int signMillisecondsTimeout;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int timestampMillisecondsTimeout;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IWebRequestCreate webRequestCreate;

        /// <summary>
        /// "Bearer " plus the access token from the latest login; sent on every request except the
        /// login itself and replaced on each re-login.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string authorization;

        /// <summary>
        /// Body posted to the identity endpoint; kept so Sign can re-create an identity with the
        /// same request after a 404.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string identityRequestJson;

        /// <summary>
        /// Identity id from the latest CreateIdentity; it forms part of the sign endpoint path.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string id;

        /// <summary>
        /// OCSP response for the current signing certificate; it is the first entry of both
        /// validation infos.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfOnlineCertificateStatusProtocolResponse ocspResponse;

        /// <summary>
        /// Fetched lazily from the certificate path endpoint and, unlike the other per-identity
        /// fields, not reset by CreateIdentity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfCertificate issuer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSignatureValidationInfo validationInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSignatureValidationInfo longTermValidationInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfTimestamper timestamper;

        /// <summary>
        /// Every argument is checked before any network call; then Login and CreateIdentity run, so
        /// a constructed instance already has a certificate even though the base receives null, and
        /// service or network failures surface here as exceptions.
        /// </summary>
        public PdfGlobalSignDSSDigitalId(X509Certificate2Collection clientCertificates, string apiKey, string apiSecret, string identityRequestJson = "{\"subject_dn\":{}}", int estimatedTimestampTokenLength = 0, Func<string, Type, object> jsonDeserializer = null, int maxIdentityRequestsPerSec = 1, int maxSignRequestsPerSec = 5, int maxTimestampRequestsPerSec = 5, string baseUrl = "https://emea.api.dss.globalsign.com:8443/v2", IWebRequestCreate webRequestCreate = null)
            : base((PdfCertificate)null)
        {
            if (clientCertificates == null || clientCertificates.Count <= 0)
                throw new ArgumentNullException(nameof(clientCertificates));
            if (string.IsNullOrEmpty(apiKey))
                throw new ArgumentNullException(nameof(apiKey));
            if (string.IsNullOrEmpty(apiSecret))
                throw new ArgumentNullException(nameof(apiSecret));
            if (string.IsNullOrEmpty(identityRequestJson))
                throw new ArgumentNullException(nameof(identityRequestJson));
            if (maxIdentityRequestsPerSec <= 0)
                throw new ArgumentOutOfRangeException(nameof(maxIdentityRequestsPerSec));
            if (maxSignRequestsPerSec <= 0)
                throw new ArgumentOutOfRangeException(nameof(maxSignRequestsPerSec));
            if (maxTimestampRequestsPerSec <= 0)
                throw new ArgumentOutOfRangeException(nameof(maxTimestampRequestsPerSec));
            if (string.IsNullOrEmpty(baseUrl))
                throw new ArgumentNullException(nameof(baseUrl));

            this.clientCertificates = clientCertificates;
            // The key and secret are inserted into the JSON text as they are, with no escaping of
            // quotes or backslashes.
            this.loginRequestJson = $@"{{""api_key"":""{apiKey}"",""api_secret"":""{apiSecret}""}}";
            this.identityRequestJson = identityRequestJson;
            this.estimatedTimestampTokenLength = estimatedTimestampTokenLength;
            this.jsonDeserializer = jsonDeserializer;
            this.identityMillisecondsTimeout = 1000 / maxIdentityRequestsPerSec;
            this.signMillisecondsTimeout = 1000 / maxSignRequestsPerSec;
            this.timestampMillisecondsTimeout = 1000 / maxTimestampRequestsPerSec;
            this.baseUrl = baseUrl;
            this.webRequestCreate = webRequestCreate;

            // Login must come first because the identity request needs the bearer token it sets.
            Login();
            CreateIdentity();
        }

        /// <summary>
        /// Created once on first access and cached; the timestamper calls back into this instance
        /// for requests and the configured token length.
        /// </summary>
        public PdfTimestamper Timestamper => timestamper ?? (timestamper = new PdfGlobalSignDSSDTimestamper(this));
        
        /// <summary>
        /// Built once per identity from the issuer certificate and the identity's OCSP response,
        /// with no CRLs; CreateIdentity nulls the cache so the next call uses the new OCSP
        /// response.
        /// </summary>
        public PdfSignatureValidationInfo GetValidationInfo()
        {
            if (validationInfo == null)
            {
                // The path field of the certificate path reply is parsed as PEM.
                if (issuer == null)
                    issuer = PdfCertificate.FromPem(GetCertificatePath().path);
                validationInfo = new PdfSignatureValidationInfo(new[]
                {
                    issuer
                }, certificateRevocationLists: null, new[]
                {
                    ocspResponse
                });
            }
            return validationInfo;
        }

        /// <summary>
        /// Fetches the trust chain, parses each PEM certificate, and lists the identity's own OCSP
        /// response first, followed by each base64 OCSP response from the reply; capacity is 1 plus
        /// that count.
        /// </summary>
        public PdfSignatureValidationInfo GetLongTermValidationInfo()
        {
            if (longTermValidationInfo == null)
            {
                TrustchainResponse response = GetTrustchain();
                var certificates = Array.ConvertAll(response.trustchain, pem => PdfCertificate.FromPem(pem));
                var ocspResponses = new List<PdfOnlineCertificateStatusProtocolResponse>(1 + response.ocsp_revocation_info.Length);
                ocspResponses.Add(ocspResponse);
                foreach (string ocspResponse in response.ocsp_revocation_info)
                    ocspResponses.Add(ToOnlineCertificateStatusProtocolResponse(ocspResponse));
                longTermValidationInfo = new PdfSignatureValidationInfo(certificates, certificateRevocationLists: null, ocspResponses.ToArray());
            }
            return longTermValidationInfo;
        }

        /// <summary>
        /// Temporarily adds TLS 1.2 to the process-wide ServicePointManager setting for the login
        /// request and restores the previous value in finally, even when the login fails.
        /// </summary>
        void Login()
        {
            var oldSecurityProtocol = ServicePointManager.SecurityProtocol;
            ServicePointManager.SecurityProtocol = oldSecurityProtocol | securityProtocol;
            try
            {
                HttpStatusCode statusCode = Get("/login", loginRequestJson, out var webResponse);
                // ToResponse throws on any non-OK status, so authorization changes only after a
                // successful login.
                authorization = "Bearer " + ToResponse<LoginResponse>(statusCode, webResponse).access_token;
            }
            finally
            {
                ServicePointManager.SecurityProtocol = oldSecurityProtocol;
            }
        }

        /// <summary>
        /// Replaces the stored identity body before requesting a new identity, so later automatic
        /// re-creations after a 404 reuse this body.
        /// </summary>
        public void CreateIdentity(string identityRequestJson = "{\"subject_dn\":{}}")
        {
            if (string.IsNullOrEmpty(identityRequestJson))
                throw new ArgumentNullException(nameof(identityRequestJson));
            this.identityRequestJson = identityRequestJson;
            CreateIdentity();
        }

        /// <summary>
        /// Rate-limited POST; on success it updates the id, the base certificate and the OCSP
        /// response, then clears both validation caches so they are rebuilt for the new
        /// certificate.
        /// </summary>
        void CreateIdentity()
        {
            IdentityResponse response = GetRateLimited<IdentityResponse>("/identity", identityMillisecondsTimeout, identityRequestJson);
            id = response.id;
            SetCertificate(PdfCertificate.FromPem(response.signing_cert));
            ocspResponse = ToOnlineCertificateStatusProtocolResponse(response.ocsp_response);
            validationInfo = null;
            longTermValidationInfo = null;
        }

        /// <summary>
        /// Returns the raw JSON text, because ToResponse skips deserialization when the target type
        /// is string.
        /// </summary>
        public string GetValidationPolicy() => GetAuthorized<string>("/validationpolicy");
        public int GetSignatureQuota() => GetAuthorized<QuotasResponse>("/quotas/signatures").value;
        public int GetTimestampQuota() => GetAuthorized<QuotasResponse>("/quotas/timestamps").value;
        [Obsolete("This endpoint ('/counters/identities') is not recommended for use and is subject to removal in future major releases.")]
        public int GetIdentityCount() => GetAuthorized<QuotasResponse>("/counters/identities").value;
        [Obsolete("This endpoint ('/counters/signatures') is not recommended for use and is subject to removal in future major releases. It is recommended to use the GetSignatureQuota() instead.")]
        public int GetSignatureCount() => GetAuthorized<QuotasResponse>("/counters/signatures").value;
        [Obsolete("This endpoint ('/counters/timestamps') is not recommended for use and is subject to removal in future major releases. It is recommended to use the GetTimestampQuota() instead.")]
        public int GetTimestampCount() => GetAuthorized<QuotasResponse>("/counters/timestamps").value;

        /// <summary>
        /// Accepts only SHA256, and either no padding or one whose ToString is "Pkcs1"; the hash
        /// goes out as uppercase hex and the hex signature comes back as bytes.
        /// </summary>
        private protected override byte[] SignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            if (hashAlgorithm != "SHA256")
                throw new InvalidOperationException("Signature hash algorithm must be SHA256.");
            string paddingStr = rsaSignaturePadding?.ToString();
            if (paddingStr != null && paddingStr != "Pkcs1")
                throw new InvalidOperationException("RSA signature padding must be RSASSA-PKCS1-v1.5.");
            return FromHexString(Sign(ToHexString(hash)));
        }

        /// <summary>
        /// Up to five attempts: 401 re-logs in, 429 sleeps signMillisecondsTimeout, and 404 creates
        /// a new identity and rebuilds the path with its id, which also switches the certificate.
        /// Any other status ends the loop and is handed to ToResponse.
        /// </summary>
        string Sign(string digest)
        {
            string endpoint = "/identity/" + id + "/sign/" + digest;
            HttpStatusCode statusCode = default;
            WebResponse webResponse = null;
            for (int i = 0; i < maxRetryCount; i++)
            {
                statusCode = Get(endpoint, null, out webResponse);
                if (statusCode == HttpStatusCode.Unauthorized)
                    Login();
                else if (statusCode == (HttpStatusCode)429)
                    Thread.Sleep(signMillisecondsTimeout);
                else if (statusCode == HttpStatusCode.NotFound)
                {
                    CreateIdentity();
                    endpoint = "/identity/" + id + "/sign/" + digest;
                }
                else
                    break;
            }
            return ToResponse<SignResponse>(statusCode, webResponse).signature;
        }

        /// <summary>
        /// GET with the hex digest in the path; the returned token is hex and is decoded by the
        /// timestamper.
        /// </summary>
        string Timestamp(string digest) => GetRateLimited<TimestampResponse>("/timestamp/" + digest, timestampMillisecondsTimeout).token;
        CertificatePathResponse GetCertificatePath() => GetAuthorized<CertificatePathResponse>("/certificate_path");
        TrustchainResponse GetTrustchain() => GetAuthorized<TrustchainResponse>("/trustchain");

        /// <summary>
        /// Same retry loop as Sign without the 404 case; a non-null body makes Get send a POST.
        /// </summary>
        TResponse GetRateLimited<TResponse>(string endpoint, int millisecondsTimeout, string requestBodyJson = null)
        {
            HttpStatusCode statusCode = default;
            WebResponse webResponse = null;
            for (int i = 0; i < maxRetryCount; i++)
            {
                statusCode = Get(endpoint, requestBodyJson, out webResponse);
                if (statusCode == HttpStatusCode.Unauthorized)
                    Login();
                else if (statusCode == (HttpStatusCode)429)
                    Thread.Sleep(millisecondsTimeout);
                else
                    break;
            }
            return ToResponse<TResponse>(statusCode, webResponse);
        }

        /// <summary>
        /// Retries only once, after re-login on a 401; a second 401 or any other non-OK status
        /// throws through ToResponse.
        /// </summary>
        TResponse GetAuthorized<TResponse>(string endpoint, string requestBodyJson = null)
        {
            HttpStatusCode statusCode = Get(endpoint, requestBodyJson, out var webResponse);
            if (statusCode == HttpStatusCode.Unauthorized)
            {
                Login();
                statusCode = Get(endpoint, requestBodyJson, out webResponse);
            }
            return ToResponse<TResponse>(statusCode, webResponse);
        }

        /// <summary>
        /// The login request carries the client certificates, when the request is an
        /// HttpWebRequest, and no Authorization header; every other request carries the bearer
        /// token. A null body means GET; otherwise the JSON is POSTed as UTF-8.
        /// </summary>
        HttpStatusCode Get(string endpoint, string requestBodyJson, out WebResponse webResponse)
        {
            WebRequest webRequest = CreateWebRequest(new Uri(baseUrl + endpoint));
            // Exact string match, so only the login path skips the bearer header.
            if (endpoint == "/login")
            {
                if (webRequest is HttpWebRequest httpWebRequest)
                    httpWebRequest.ClientCertificates = clientCertificates;
            }
            else
                webRequest.Headers.Add("Authorization", authorization);
            if (requestBodyJson == null)
                webRequest.Method = "GET";
            else
            {
                webRequest.Method = "POST";
                webRequest.ContentType = "application/json;charset=utf-8";
                using (var stream = webRequest.GetRequestStream())
                using (var writer = new StreamWriter(stream, utf8Encoding))
                    writer.Write(requestBodyJson);
            }
            webResponse = webRequest.GetResponse();
            return GetStatusCode(webResponse);
        }

        /// <summary>
        /// Reads the whole body first, then returns it as is for string, deserializes it for other
        /// types on OK, or parses a ProblemResponse and throws a ProtocolError WebException holding
        /// the description, the raw JSON and the response.
        /// </summary>
        TResponse ToResponse<TResponse>(HttpStatusCode statusCode, WebResponse webResponse)
        {
            string responseBodyJson = GetResponseBodyJson(webResponse);
            if (statusCode == HttpStatusCode.OK)
                return typeof(TResponse) == typeof(string) ? (TResponse)(object)responseBodyJson : DeserializeJson<TResponse>(responseBodyJson);
            else
            {
                var problem = DeserializeJson<ProblemResponse>(responseBodyJson);
                throw new WebException(problem.description + " JSON: " + responseBodyJson, null, WebExceptionStatus.ProtocolError, webResponse);
            }
        }

        [SuppressMessage("Style", "IDE0270:Use coalesce expression", Justification = "keeping for clarity")]
        WebRequest CreateWebRequest(Uri requestUri) => webRequestCreate != null ? webRequestCreate.Create(requestUri) : WebRequest.Create(requestUri);

        [SuppressMessage("Style", "IDE0270:Use coalesce expression", Justification = "keeping for clarity")]
        TResponse DeserializeJson<TResponse>(string json) => (TResponse)(jsonDeserializer != null ? jsonDeserializer(json, typeof(TResponse)) : DeserializeJson(json, typeof(TResponse)));

        /// <summary>
        /// DataContractJsonSerializer maps JSON keys to the DataMember property names exactly, and
        /// fails when an IsRequired member is absent.
        /// </summary>
        static object DeserializeJson(string json, Type returnType)
        {
            using (var stream = new MemoryStream(utf8Encoding.GetBytes(json)))
            {
                var jsonSerializer = new DataContractJsonSerializer(returnType);
                return jsonSerializer.ReadObject(stream);
            }
        }

        /// <summary>
        /// HttpWebResponse is read directly; other response types are searched by reflection for a
        /// non-indexed StatusCode property of type HttpStatusCode, and a response without one is
        /// treated as OK.
        /// </summary>
        static HttpStatusCode GetStatusCode(WebResponse webResponse)
        {
            if (webResponse is HttpWebResponse httpWebResponse)
                return httpWebResponse.StatusCode;
            PropertyInfo statusCodeProperty = webResponse.GetType().GetProperty(nameof(HttpWebResponse.StatusCode));
            if (statusCodeProperty != null && statusCodeProperty.PropertyType == typeof(HttpStatusCode) && statusCodeProperty.GetIndexParameters().Length == 0)
                return (HttpStatusCode)statusCodeProperty.GetValue(webResponse, null);
            return HttpStatusCode.OK;
        }

        /// <summary>
        /// Decodes as UTF-8 without byte-order-mark detection and disposes the response stream once
        /// it has been read.
        /// </summary>
        static string GetResponseBodyJson(WebResponse webResponse)
        {
            using (var stream = webResponse.GetResponseStream())
            using (var streamReader = new StreamReader(stream, utf8Encoding, detectEncodingFromByteOrderMarks: false))
                return streamReader.ReadToEnd();
        }

        static PdfOnlineCertificateStatusProtocolResponse ToOnlineCertificateStatusProtocolResponse(string base64EncodedOcspResponse)
            => new PdfOnlineCertificateStatusProtocolResponse(Convert.FromBase64String(base64EncodedOcspResponse));

        /// <summary>
        /// BitConverter gives "0A-1F"; removing the dashes gives "0A1F". FromHexString reads two
        /// characters per byte, so "0A1F" becomes {0x0A, 0x1F}, and an odd trailing character is
        /// dropped.
        /// </summary>
        static string ToHexString(byte[] value) => BitConverter.ToString(value).Replace("-", string.Empty);
        static byte[] FromHexString(string value) => Enumerable.Range(0, value.Length / 2).Select(i => Convert.ToByte(value.Substring(i * 2, 2), 16)).ToArray();

        /// <summary>
        /// Reply shapes for the service; property names match the JSON keys because the DataMember
        /// attributes set no Name.
        /// </summary>
        [DataContract]
        sealed class LoginResponse
        {
            [DataMember(IsRequired = true)]
            public string access_token { get; set; }
        }

        [DataContract]
        sealed class IdentityResponse
        {
            [DataMember(IsRequired = true)]
            public string id { get; set; }

            [DataMember(IsRequired = true)]
            public string signing_cert { get; set; }

            [DataMember(IsRequired = true)]
            public string ocsp_response { get; set; }
        }

        [DataContract]
        sealed class SignResponse
        {
            [DataMember(IsRequired = true)]
            public string signature { get; set; }
        }

        [DataContract]
        sealed class TimestampResponse
        {
            [DataMember(IsRequired = true)]
            public string token { get; set; }
        }

        [DataContract]
        sealed class CertificatePathResponse
        {
            [DataMember(IsRequired = true)]
            public string path { get; set; }
        }

        [DataContract]
        sealed class TrustchainResponse
        {
            [DataMember(IsRequired = true)]
            public string[] trustchain { get; set; }

            [DataMember(IsRequired = true)]
            public string[] ocsp_revocation_info { get; set; }
        }

        [DataContract]
        sealed class QuotasResponse
        {
            [DataMember(IsRequired = true)]
            public int value { get; set; }
        }

        /// <summary>
        /// Error body parsed on non-OK statuses; without a description, deserialization fails
        /// before the WebException is built.
        /// </summary>
        [DataContract]
        sealed class ProblemResponse
        {
            [DataMember(IsRequired = true)]
            public string description { get; set; }

            [DataMember(IsRequired = false)]
            public string id { get; set; }
        }

        /// <summary>
        /// Nested so it can call the outer ID's private Timestamp method and read its configured
        /// token length.
        /// </summary>
        sealed class PdfGlobalSignDSSDTimestamper : PdfTimestamper
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly PdfGlobalSignDSSDigitalId id;

            /// <summary>
            /// Zero means not yet computed; the getter fills it on first use.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            int estimatedTimestampTokenLength;

            public PdfGlobalSignDSSDTimestamper(PdfGlobalSignDSSDigitalId id)
            {
                this.id = id;
                this.ApplicationName = ComponentInfo.Title;
                this.ApplicationVersion = ComponentInfo.Version;
            }

            /// <summary>
            /// Uses the configured length when positive; otherwise it makes one real timestamp
            /// request on a 32-byte dummy hash and adds 32 bytes of margin. The result is cached
            /// and can't be zero.
            /// </summary>
            protected internal override int EstimatedTimestampTokenLength
            {
                get
                {
                    if (estimatedTimestampTokenLength == 0)
                        estimatedTimestampTokenLength = id.estimatedTimestampTokenLength > 0
                            ? id.estimatedTimestampTokenLength
                            : GetTimestampToken(new byte[32]/* SHA-256 */).Length + 32;
                    return estimatedTimestampTokenLength;
                }
            }

            byte[] GetTimestampToken(byte[] hash) => FromHexString(id.Timestamp(ToHexString(hash)));

            /// <summary>
            /// Only SHA256 is allowed; the stream is hashed from its current position to the end,
            /// and that digest is sent for timestamping.
            /// </summary>
            protected internal override byte[] GetTimestampToken(Stream content)
            {
                if (HashAlgorithm != PdfHashAlgorithm.SHA256)
                    throw new InvalidOperationException("Timestamp hash algorithm must be SHA256.");
                byte[] hash;
                using (SHA256 sha256 = SHA256.Create())
                    hash = sha256.ComputeHash(content);
                return GetTimestampToken(hash);
            }
        }
    }
}
