namespace External.Pdf.DigitalSignatures
{
    using System.Security.Cryptography;
    using System.Security.Cryptography.X509Certificates;
    using External.Pdf.Advanced;

    /// <summary>
    /// Represents digital signature handler based on Cryptographic Message Syntax Standard version 1.5.
    /// </summary>
    /// <threadsafety static="true" instance="false"/>
    /// <remarks>
    /// Stream can be attached (PdfSignatureConstants.PKCS7Attached) or detached (PdfSignatureConstants.PKCS7Detached).
    /// For more information see PDF 1.7 specification section 8.6.3. RFC 2315 and 3852
    /// </remarks>
    sealed partial class PdfPKCS7SignatureHandler : PdfDigitalSignatureHandler
    {
        /// <summary>
        /// Specifies whether the stream to be signed is detached.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        readonly bool detached;

        /// <inheritdoc/>
        public override byte[] GenerateObjectSignature(byte[] input)
        {
            // The readonly detached flag drives both this call and the SubFilter returned below.
            // The name written into the dictionary therefore matches the flag passed when signing.
            bool detachedData = this.detached;
            return this.CreateDetachedSignature(input, detachedData);
        }

        /// <inheritdoc/>
        public override string GetSupportedSubFilter()
        {
            // The attached or detached constant, chosen by the same flag as the signature call.
            return this.detached ? PdfDigitalSignatureConstants.PKCS7Detached : PdfDigitalSignatureConstants.PKCS7Attached;
        }
    }
}
