#define VERBOSE
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text;

using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.X509.Transports;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Security
{
    /// <summary>
    ///	Represents a PDF timestamper, which can be used to request and sign document with secure time stamps.
    /// </summary>
    internal class PdfTimestamper : IPdfSigner
    {
		#region Private Fields

		/// <summary>
		/// Slack added to the measured token length, because a real token can be a little longer
		/// than the trial one, for example from a longer serial number or time field.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private const int ESTIMATED_EXTRA_PADDING = 32;

		/// <summary>
		/// Fixed input used only to obtain a trial token for sizing; the hash length depends on the
		/// algorithm, not on this content.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly byte[] DummyData = Encoding.UTF8.GetBytes("Dummy data");

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly ITimeStampClient timestampClient;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly string address;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string username;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string password;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDigitalId clientId;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IWebProxy proxy;

		/// <summary>
		/// Zero means "not yet measured"; the getter then requests a trial token and caches its
		/// length.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int estimatedTimestampTokenLength;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfHashAlgorithm hashAlgorithm = PdfHashAlgorithm.SHA512;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool requestSignerCertificate = true;

		#endregion

		#region Public Properties

		/// <summary>
		///	Gets or sets the name of the application which creates the timestamp. A nullable value indicates 
		///	using the current application name, and a <b>null</b> value indicates not to supply this information.
		/// </summary>
		public string ApplicationName { get; set; } = ComponentInfo.Title;

		/// <summary>
		///	Gets or sets the version of the application which creates the timestamp. A nullable value indicates
		///	using the current application version, and a <b>null</b> value indicates not to supply this information.
		/// </summary>
		public string ApplicationVersion { get; set; } = ComponentInfo.Version;

		#endregion

		#region Public Constructors

		/// <summary>
		///	Create a new instance of the <c>PdfTimestamper</c> class.
		/// </summary>
		protected PdfTimestamper()
        {
            // The protected constructor leaves the address and the client null, so a derived class
            // must override token retrieval and the estimate, and no build name or version is
            // written unless it sets them.
            this.ApplicationName = null;
            this.ApplicationVersion = null;
        }

        /// <summary>
        ///	Create a new instance of the <c>PdfTimestamper</c> class.
        /// </summary>
        /// <param name="address">
        ///	The URI address of which time-stamp authority (TSA) to retrieve time-stamp tokens.
        /// </param>
        public PdfTimestamper(string address)
        {
            // Verifies the notnull.
            this.address = address ?? throw new ArgumentNullException(nameof(address));

            // Creates a new timestamping client.
            this.timestampClient = NetworkTimeStampClient.Create(this.address);
        }

		#endregion

		#region Public Properties

		/// <summary>
		///	Gets the URI address of which time-stamp authority (TSA) to retrieve time-stamp tokens.
		/// </summary>
		public string Address => this.address;

        /// <summary>
        ///	Gets or sets the user name using on the HTTP protocol for time-stamping.
        /// </summary>
        /// <remarks>
        ///	This value is used if and only if the <see cref="Address"/> profile is a HTTP address.
        /// </remarks>
        public string Username
        {
            get { return this.username; }
            set
            {
                // Sets the username.
                this.username = value;
                // Credentials reach the client only when it is an HTTP client; for other clients
                // the value is only stored.
                if (this.timestampClient is HttpTimeStampClient client1)
                {
                    client1.UserName = this.username;
                }
            }
        }

        /// <summary>
        ///	Gets or sets the password using on the HTTP protocol for time-stamping.
        /// </summary>
        /// <remarks>
        ///	This value is used if and only if the <see cref="Address"/> profile is a HTTP address.
        /// </remarks>
        public string Password
        {
            get { return this.password; }
            set
            {
                // Sets the password.
                this.password = value;
                if (this.timestampClient is HttpTimeStampClient client)
                {
                    client.Password = this.password;
                }
            }
        }

        /// <summary>
        ///	Gets or sets the client digital ID, which is mounted for server authenticating client certificate.
        /// </summary>
        public PdfDigitalId ClientId
        {
            get { return this.clientId; }
            set
            {
                // Sets the client's digital ID.
                this.clientId = value;

                // Inserts the certificate into the client.
                if (this.timestampClient is HttpTimeStampClient client1)
                {
                    // The list is cleared first so that it holds at most the one current ID, and
                    // it stays empty when null is assigned.
                    client1.ClientDigitalIds.Clear();
                    if (this.clientId != null)
                    {
                        client1.ClientDigitalIds.Add(this.clientId);
                    }
                }
            }
        }

        /// <summary>
        ///	Gets or sets the proxy which is used for requesting HTTP timestamps.
        /// </summary>
        public IWebProxy Proxy
        {
            get { return this.proxy; }
            set
            {
                this.proxy = value;
                if (this.timestampClient is HttpTimeStampClient client1)
                {
                    // Inserts the proxy into the client.
                    client1.Proxy = this.proxy;
                }
            }
        }

        #endregion

		#region Internal Properties

		/// <summary>
		///	Gets or sets the hash algorithm to compute request digest.
		/// </summary>
		public PdfHashAlgorithm HashAlgorithm
        {
            get { return this.hashAlgorithm; }
            set
            {
                // Sets a new hash algorithm.
                this.hashAlgorithm = value;

                // Resets the estimated length.
                this.estimatedTimestampTokenLength = 0;
            }
        }

        /// <summary>
        ///	Gets or sets whether requests the signer's certificate from server or not.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool RequestSignerCertificate
        {
            get { return this.requestSignerCertificate; }
            set
            {
                // Sets whether requests the signer's certificate from server or not.
                this.requestSignerCertificate = value;

                // Resets the estimated length.
                this.estimatedTimestampTokenLength = 0;
            }
        }

		#endregion

		#region Non-Public methods

		private PdfSignature InitializeSignature()
        {
            // Initializes the signature.
            PdfSignature signature = PdfSignature.Create();
            signature.Type = PdfObjectType.DocTimeStamp;
            signature.Format = PdfSignatureFormat.RFC3161;
            // Sets the size of the reserved space before the document is written; the real token
            // must fit inside it, which is why it is measured in advance.
            signature.ContentsLength = this.EstimatedTimestampTokenLength;

			// Set value and build to the signature.
			signature.SetProp_Build(this.ApplicationName, this.ApplicationVersion);

			// Returns the signature.
			return signature;
		}

		private PdfVersion GetPdfVersion(out PdfName developerExtensionsKey, out int extensionLevel)
        {
            developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
            // Fixed at PDF 1.7 with the ADBE extension level 8, whatever field is being signed.
            extensionLevel = 8;
            return PdfVersion.PDF_1_7;
        }

        #endregion

        #region Protected Methods

        /// <summary>
        ///	Gets the expected length of <see cref="GetTimestampToken"/> for each memeber
        /// </summary>
        protected internal virtual int EstimatedTimestampTokenLength
        {
            get
            {
                // The first read performs a live network request to the authority; later reads use
                // the cached value until a setting above resets it.
                if (this.estimatedTimestampTokenLength == 0)
                {
                    this.VerifyAddressNotNull();
                    // Example: a trial token of 4000 bytes gives an estimate of 4032.
                    this.estimatedTimestampTokenLength = GetTimestampTokenCore(DummyData).Length + ESTIMATED_EXTRA_PADDING;
                }

                return this.estimatedTimestampTokenLength;
            }
        }

        /// <summary>
        ///	Returns the timestamp token which the time-stamp authority issued for the content.
        /// </summary>
        protected internal virtual byte[] GetTimestampToken(Stream content)
        {
            this.VerifyAddressNotNull();

            // The whole document stream is passed as a byte array; the authority receives only its
            // digest and not the content.
            return this.GetTimestampTokenCore(content.GetBufferOrToArray());
        }

		#endregion

		#region Private Methods

        private byte[] GetTimestampTokenCore(byte[] content)
        {
            // The digest name comes from the enum's ToString, so the enum member names must match
            // the names the crypto service accepts.
            return PdfCryptoService.Default.GetTimeStampToken(
                this.timestampClient, content, this.hashAlgorithm.ToString(),
                null, null, this.requestSignerCertificate, null);
        }

        private void VerifyAddressNotNull()
        {
            if (this.Address == null)
            {
                // Only the base instance built through the protected constructor has a null
                // address; it throws here unless a derived class overrides both members.
                throw new NotImplementedException(
                    Messages.DerivedClassMustOverride(typeof(PdfTimestamper), "'EstimatedTimestampTokenLength' property", "'GetTimestampToken' method"));
            }
        }

        #endregion

        #region Explicitly IPdfSigner Interface Implementaion

        PdfSignature IPdfSigner.InitializeSignature(PdfSignatureField field)
            => InitializeSignature();

        PdfVersion IPdfSigner.GetPdfVersion(PdfSignatureField field, out PdfName developerExtensionsKey, out int extensionLevel)
            => GetPdfVersion(out developerExtensionsKey, out extensionLevel);

        /// <summary>
        /// A document time stamp uses the TSA token itself as the signature contents.
        /// </summary>
        byte[] IPdfSigner.ComputeSignature(Stream pdfFileStream)
            => GetTimestampToken(pdfFileStream);

        #endregion
    }
}
