/*
 * Produces RFC 3161 document timestamps for PDF signing through the IPdfSigner interface. First,
 * InitializeSignature creates a DocTimeStamp signature and reserves its contents size from
 * EstimatedTimestampTokenLength. That size is measured by requesting a real token for sample data,
 * adding fixed headroom, and caching the result. Later, ComputeSignature sends the document
 * stream's bytes to the timestamp client and returns the token. Credential, client id and proxy
 * settings are forwarded to the client only when it is HTTP based. Changing the hash algorithm or
 * the signer certificate request clears the cached size.
 */
using RalsaLin;
using RalsaLin.Cryptography.X509.Transports;
using RalsaLin.IO;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text;

namespace RalsaLin.Pdf.Security
{
    internal class PdfTimestamper : IPdfSigner
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly byte[] DummyData = Encoding.UTF8.GetBytes("Dummy data");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const int ESTIMATED_EXTRA_PADDING = 32;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ITimeStampClient timestampClient;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly string? address;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string? username;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string? password;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDigitalId? clientId;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IWebProxy? proxy;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfHashAlgorithm hashAlgorithm = PdfHashAlgorithm.SHA512;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool requestSignerCertificate = true;

        /// <summary>
        /// A value of 0 means the size has not been measured yet. Setters that change the request
        /// reset it to 0, so the next read measures again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int estimatedTimestampTokenLength;

        public string? ApplicationName { get; set; } = ComponentInfo.Title;

        public string? ApplicationVersion { get; set; } = ComponentInfo.Version;

        /// <summary>
        /// Leaves address and timestampClient null and clears the build name and version. A derived
        /// class must therefore override EstimatedTimestampTokenLength and GetTimestampToken,
        /// because the base versions throw through VerifyAddressNotNull.
        /// </summary>
        protected PdfTimestamper()
        {
            this.ApplicationName = null;
            this.ApplicationVersion = null;
        }

        public PdfTimestamper(string address)
        {
            this.address = address ?? throw new ArgumentNullException(nameof(address));
            // The client is chosen from the address. The setters below only reach it when it is an
            // HttpTimeStampClient; otherwise the values are stored only in the fields.
            this.timestampClient = NetworkTimeStampClient.Create(address);
        }

        public string? Address => address;

        public string? Username
        {
            get => username;
            set
            {
                username = value;

                if (timestampClient is HttpTimeStampClient httpTimeStampClient)
                {
                    httpTimeStampClient.UserName = username;
                }
            }
        }

        public string? Password
        {
            get => password;
            set
            {
                password = value;
                if (timestampClient is HttpTimeStampClient httpTimeStampClient)
                {
                    httpTimeStampClient.Password = password;
                }
            }
        }

        public PdfDigitalId? ClientId
        {
            get => clientId;
            set
            {
                clientId = value;

                if (timestampClient is HttpTimeStampClient httpTimeStampClient)
                {
                    // Clearing first keeps at most one client id attached, and setting null
                    // removes a previously attached one.
                    httpTimeStampClient.ClientDigitalIds.Clear();
                    if (clientId != null)
                    {
                        httpTimeStampClient.ClientDigitalIds.Add(clientId);
                    }
                }
            }
        }

        public IWebProxy? Proxy
        {
            get => proxy;
            set
            {
                proxy = value;
                if (timestampClient is HttpTimeStampClient httpTimeStampClient)
                {
                    httpTimeStampClient.Proxy = proxy;
                }
            }
        }

        public PdfHashAlgorithm HashAlgorithm
        {
            get => hashAlgorithm;
            set
            {
                hashAlgorithm = value;
                // A different hash can change the token size, so the cached estimate is dropped.
                estimatedTimestampTokenLength = 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool RequestSignerCertificate
        {
            get => requestSignerCertificate;
            set
            {
                requestSignerCertificate = value;
                // Including or omitting the signer certificate changes the token size, so the
                // estimate is measured again on the next read.
                estimatedTimestampTokenLength = 0;
            }
        }

        private PdfSignature InitializeSignature()
        {
            PdfSignature signature = PdfSignature.Create();
            signature.Type = PdfObjectType.DocTimeStamp;
            signature.Format = PdfSignatureFormat.RFC3161;
            // Reserves space for the token before the document is written. On first read this can
            // trigger a network timestamp request.
            signature.ContentsLength = this.EstimatedTimestampTokenLength;
            signature.SetProp_Build(ApplicationName, ApplicationVersion);
            return signature;
        }

        private PdfVersion GetPdfVersion(out PdfName? developerExtensionsKey, out int extensionLevel)
        {
            // Reports PDF 1.7 with the ADBE developer extension at level 8, ignoring the field
            // passed through the interface.
            developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
            extensionLevel = 8;
            return PdfVersion.PDF_1_7;
        }

        protected internal virtual int EstimatedTimestampTokenLength
        {
            get
            {
                if (this.estimatedTimestampTokenLength == 0)
                {
                    VerifyAddressNotNull();
                    // Measures by requesting an actual token for DummyData, so the first read
                    // needs the service to be reachable. If the request throws, nothing is cached
                    // and the next read tries again.
                    this.estimatedTimestampTokenLength = this.GetTimestampTokenCore(DummyData).Length + ESTIMATED_EXTRA_PADDING;
                }
                return this.estimatedTimestampTokenLength;
            }
        }

        protected internal virtual byte[] GetTimestampToken(Stream content)
        {
            VerifyAddressNotNull();
            // Timestamps the stream's bytes as returned by GetBufferOrToArray.
            return this.GetTimestampTokenCore(content.GetBufferOrToArray());
        }

        private byte[] GetTimestampTokenCore(byte[] content)
        {
            // The hash algorithm is passed by its enum name, such as "SHA512", and the other
            // optional arguments are left null.
            return PdfCryptoService.Default.GetTimeStampToken(this.timestampClient, content, this.hashAlgorithm.ToString(), null, null, this.requestSignerCertificate, null);
        }

        private void VerifyAddressNotNull()
        {
            if (this.Address == null)
            {
                // Reachable only for instances built with the protected constructor, since the
                // public one rejects a null address.
                throw new NotImplementedException(Messages.DerivedClassMustOverride(typeof(PdfTimestamper), new string[] { "'EstimatedTimestampTokenLength' property", "'GetTimestampToken' method" }));
            }
        }

        // IPdfSigner explicit implementation

        PdfSignature IPdfSigner.InitializeSignature(PdfSignatureField field)
        {
            return this.InitializeSignature();
        }

        PdfVersion IPdfSigner.GetPdfVersion(PdfSignatureField field, out PdfName? developerExtensionsKey, out int extensionLevel)
        {
            return this.GetPdfVersion(out developerExtensionsKey, out extensionLevel);
        }

        byte[] IPdfSigner.ComputeSignature(Stream pdfFileStream)
        {
            // The raw timestamp token is returned as the signature value; it is the token whose
            // length was estimated for ContentsLength in InitializeSignature.
            return this.GetTimestampToken(pdfFileStream);
        }
    }
}
