namespace External.Pdf.DigitalSignatures
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Security.Cryptography.X509Certificates;
    using External.Pdf.Advanced;
    using External.Pdf.Encryption;

    /// <summary>
    /// Abstract class as digital signature handler.
    /// </summary>
    internal abstract class PdfDigitalSignatureHandler
    {
        /// <summary>
        /// Collects the written document. Sign reads all of it and then overwrites the reserved
        /// area in place, so it must run only after writing has finished.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly MemoryStream memoryStream;

        X509Certificate2 certificate;

        /// <summary>
        /// These four values are filled in by the signature dictionary while it is written.
        /// SignatureValueLength counts hex characters, not bytes.
        /// </summary>
        int signatureRangeStartPosition;

        int signatureRangeLength;

        int signatureValueStartPosition;

        int signatureValueLength;

        /// <summary>
        /// Don't used directly by user.
        /// </summary>
        /// <param name="certificate">PKCS12 decoded content with private key.</param>
        public PdfDigitalSignatureHandler(X509Certificate2 certificate)
        {
            // One stream per handler, created here and never replaced, so a handler serves a
            // single written document.
            this.memoryStream = new MemoryStream();
            this.Certificate = certificate;
        }

        /// <summary>
        /// Gets X509 certificate used for signing.
        /// </summary>
        public X509Certificate2 Certificate
        {
            get { return this.certificate; }
            private set { this.certificate = value; }
        }

        /// <summary>
        /// Gets the byte range start position.
        /// </summary>
        public int SignatureRangeStartPosition
        {
            get { return this.signatureRangeStartPosition; }
            set { this.signatureRangeStartPosition = value; }
        }

        /// <summary>
        /// Gets the byte range length.
        /// </summary>
        public int SignatureRangeLength
        {
            get { return this.signatureRangeLength; }
            set { this.signatureRangeLength = value; }
        }

        /// <summary>
        /// Gets the signature value start position.
        /// </summary>
        public int SignatureValueStartPosition
        {
            get { return this.signatureValueStartPosition; }
            set { this.signatureValueStartPosition = value; }
        }

        /// <summary>
        /// Gets the signature value length.
        /// </summary>
        public int SignatureValueLength
        {
            get { return this.signatureValueLength; }
            set { this.signatureValueLength = value; }
        }

        /// <summary>
        /// Returns all data to calculate digital signature.
        /// </summary>
        public Stream ContentStream
        {
            get { return this.memoryStream; }
        }

        /// <summary>
        /// Calculates the digital signature and writes it into the reserved space of the content.
        /// </summary>
        public void Sign()
        {
            // ToArray returns every byte in the stream regardless of its current Position, so the
            // input is the whole buffer as it stands now.
            byte[] encoded = this.GenerateObjectSignature(this.memoryStream.ToArray());
            // Two hex characters per byte, so a value length of 16 gives 8 bytes.
            int size = this.SignatureValueLength / 2;
            // An oversized signature throws before anything is written, which leaves the stream
            // unchanged.
            if (encoded.Length > size)
            {
                throw new ExternalException(string.Format("Size of signature {0} B exceeds reservation size of {1} B.", encoded.Length, size));
            }

            // Zero-pad to exactly size bytes. For example, a 5-byte signature in an 8-byte
            // reservation gets 3 zero bytes.
            byte[] fill = new byte[size - encoded.Length];
            byte[] signature = new byte[size];
            encoded.CopyTo(signature, 0);
            fill.CopyTo(signature, encoded.Length);
            System.Diagnostics.Debug.Assert(Utils.ConvertByteArrayToHexString(signature) == Utils.ConvertByteArrayToHexString(signature, false));
            // Afterwards the stream is left positioned just after the written signature, not at
            // its end.
            this.memoryStream.Position = this.signatureValueStartPosition;
            byte[] hexSignature = System.Text.Encoding.ASCII.GetBytes(Utils.ConvertByteArrayToHexString(signature));
            this.memoryStream.Write(hexSignature, 0, hexSignature.Length);
        }

        /// <summary>
        /// Returns the signature value.
        /// </summary>
        public abstract byte[] GenerateObjectSignature(byte[] input);

        /// <summary>
        /// Gets the supported subfilter that identifies the method used to encode the signature.
        /// </summary>
        public abstract string GetSupportedSubFilter();
    }
}
