using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Pdf.Security
{
    /// <summary>
    /// Signs with a placeholder and records the document hash, so the real signature can be
    /// produced elsewhere and supplied through Signature.
    /// </summary>
    internal sealed class PdfDelayOrReSignDigitalId : PdfDigitalId
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private byte[] hash;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private byte[] signature;

        /// <summary>Initializes a new instance of the <see cref="PdfDelayOrReSignDigitalId"/> class.</summary>
        /// <param name="certificate">The certificate with a real public key and a fake private key to sign a document with a fake signature.</param>
        /// <exception cref="ArgumentNullException">The <paramref name="certificate"/> is <see langword="null"/>.</exception>
        public PdfDelayOrReSignDigitalId(PdfCertificate certificate) : base(certificate ?? throw new ArgumentNullException(nameof(certificate)))
        {
        }

        /// <summary>Gets the hash of a will be-signed document with a byte range hole.</summary>
        /// <returns>The hash of a delay-signing document.</returns>
        public byte[] Hash
        {
            // Null until a signing pass has called SignHash.
            get => (byte[])hash?.Clone();
            internal set => hash = value;
        }

        /// <summary>Gets or sets the signature for a received document hash.</summary>
        /// <value>The signature which must be filled in a will be-signed document byte range hole.</value>
        /// <exception cref="ArgumentNullException">The <see cref="Signature"/> value is <see langword="null"/>.</exception>
        public byte[] Signature
        {
            get => (byte[]) signature?.Clone();
            [param: DisallowNull]
            set => signature = (byte[]) (value ?? throw new ArgumentNullException(nameof(value))).Clone();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override bool IsDelaySign => signature == null;

        private protected override byte[] SignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            // Records the hash on every pass, including the one that embeds the real signature.
            Hash = hash;
            // The zero-filled placeholder is sized from the certificate's key so the reserved
            // byte-range hole has room for the real CMS signature value.
            return signature ?? new byte[Certificate.Data.GetCmsSignatureValueLength(Certificate.PublicKeySize)];
        }
    }
}
