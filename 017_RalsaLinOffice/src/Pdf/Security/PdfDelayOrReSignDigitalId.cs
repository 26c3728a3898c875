using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Pdf.Security
{
    /// <summary>
    /// Represents a digital ID that can perform delayed or re-signing.
    /// </summary>
    sealed internal class PdfDelayOrReSignDigitalId : PdfDigitalId
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        byte[] hash = null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        byte[] signature = null;

        public PdfDelayOrReSignDigitalId(PdfCertificate certificate) : base(certificate ?? throw new ArgumentNullException(nameof(certificate))) { }

        public byte[] Hash
        {
            get { return (byte[])hash?.Clone(); }
            // The internal setter stores the array without copying; it is only fed the hash the
            // signer passes to SignHash.
            internal set { hash = value; }
        }

        public byte[] Signature
        {
            get { return (byte[])signature?.Clone(); }
            [param: DisallowNull]
            set { signature = value == null ? throw new ArgumentNullException(nameof(value)) : (byte[])value.Clone(); }
        }

        /// <summary>
        /// Gets a value that indicates whether this digital ID can be for delayed signing.
        /// </summary>
        internal override bool IsDelaySign => signature == null;

        private protected override byte[] SignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            // The hash is recorded every time so it can be handed out for signing outside; a
            // second pass with Signature set then embeds the real value.
            Hash = hash;

            // Without a signature, reserves an empty value of the CMS signature value length.
            return signature ?? new byte[Certificate.Data.GetCmsSignatureValueLength(Certificate.PublicKeySize)];
        }
    }
}
