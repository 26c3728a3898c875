/*
 * Adapts a caller-supplied delegate into a PdfSigner. ComputeSignature hands the stream of signed
 * content to the delegate and returns its bytes unchanged. The signature format and the reserved
 * contents length come straight from the constructor, without any validation.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfExternalSigner: PdfSigner
    {
        private readonly Func<Stream, byte[]> signer;
        private readonly int estimatedSignatureContentsLength;

        public PdfExternalSigner(
            Func<Stream, byte[]> signer,
            PdfSignatureFormat signatureFormat,
            int estimatedSignatureContentsLength)
        {
            this.signer = signer ?? throw new ArgumentNullException(nameof(signer));
            SignatureFormat = signatureFormat;
            this.estimatedSignatureContentsLength = estimatedSignatureContentsLength;
        }

        public override int EstimatedSignatureContentsLength => estimatedSignatureContentsLength;

        public override byte[] ComputeSignature(Stream pdfFileStream)
        {
            return signer(pdfFileStream);
        }
    }
}
