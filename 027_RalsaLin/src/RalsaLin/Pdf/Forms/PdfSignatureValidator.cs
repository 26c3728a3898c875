/*
 * Checks a PDF signature against the bytes of the loaded file. Validate returns Invalid for an
 * unknown or PKCS1 format, and also when an embedded timestamp token fails. It then checks that
 * the byte range starts at the file header, that the gap holds the hexadecimal contents, and that
 * the second range ends at the signature's file section end. Only then is the signed data read as
 * a stream without the contents. That stream feeds a hash comparison or a CMS verification, chosen
 * by format.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Cryptography;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.Forms
{
    internal class PdfSignatureValidator
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfSignatureValidationInfoProvider validationInfoProvider;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSignatureValidationPolicy validationPolicy = new PdfSignatureValidationPolicy();

        internal PdfSignatureValidator(PdfSignatureValidationInfoProvider validationInfoProvider) =>
            this.validationInfoProvider = validationInfoProvider;

        public PdfSignatureValidator() : this(new PdfSignatureValidationInfoProvider())
        {
        }

        public PdfSignatureValidationPolicy ValidationPolicy
        {
            get => this.validationPolicy;
            // A null policy throws ArgumentNullException, so the getter never returns null.
            set => this.validationPolicy = value ?? throw new ArgumentNullException(nameof(value));
        }

        internal PdfSignatureValidationResult Validate(PdfSignature signature, PdfDocument document)
        {
            PdfSignatureFormat format = signature.Format;
            if (format == PdfSignatureFormat.Unknown || format == PdfSignatureFormat.PKCS1)
                return PdfSignatureValidationResult.Invalid;

            PdfSignatureContent content = signature.Content;
            if (content.Format == PdfSignatureFormat.Unknown)
                return PdfSignatureValidationResult.Invalid;

            PdfSignatureContent timestampToken = content.TimestampToken;
            // A timestamp token, when present, must verify before anything else is checked; a
            // content without one skips this step.
            if (timestampToken != null && !this.ValidateTimestamp(timestampToken).IsValid)
                return PdfSignatureValidationResult.Invalid;

            PdfFile file = document.FileObjects?.FileSection.File;
            if (file == null)
                return PdfSignatureValidationResult.Invalid;

            // Always validate that...
            // a) byteRange (i.e. subrange of the streamRange) covers the complete file
            // b) ...the contents are stored in a trustworthy hex string.

            long[] byteRange = signature.ByteRange;
            long fileHeaderPosition = file.Header.Position;
            // ByteRange offsets are relative to the file header. With the header at 0 and
            // ByteRange [0, 1000, 5000, 200], the gap 1000 to 5000 must hold the hex contents
            // string, and 5000 + 200 = 5200 must equal the section end position.
            long streamIndex0 = byteRange[0] + fileHeaderPosition;
            long streamLength1 = byteRange[1];
            long streamIndex2 = byteRange[2] + fileHeaderPosition;
            long streamLength3 = byteRange[3];

            // The first range must begin exactly at the header, so no leading bytes are left
            // unsigned.
            if (streamIndex0 != fileHeaderPosition)
                return PdfSignatureValidationResult.Invalid;

            if (!file.Reader.CheckHexadecimalString(
                streamIndex0 + streamLength1,
                streamIndex2,
                signature.ContentsEntry))
                return PdfSignatureValidationResult.Invalid;

            if (streamIndex2 + streamLength3 != signature.FileSection.EndPosition)
                return PdfSignatureValidationResult.Invalid;

            PdfFileStream fileStream = file.Stream;
            // The position is set to the first range's start before the wrapper is built, since
            // only that range's length is passed to it.
            fileStream.Position = streamIndex0;

            using (Stream dataStreamWithoutContents = PdfSignedFileWriter.GetFileStreamWithoutContents(
                fileStream, streamLength1, streamIndex2, streamLength3))
            {
                if (format == PdfSignatureFormat.PKCS7_SHA1)
                {
                    // We have to compute the signature hash ourselves since format is SHA1.
                    byte[] actualSHA1Hash = HashAlgorithmOids.ComputeHash("SHA1", dataStreamWithoutContents);
                    // For SHA1 the file hash is compared directly with the encapsulated content
                    // bytes, and a mismatch fails before any CMS check.
                    if (!Block.Equals(content.EncapsulatedContent, actualSHA1Hash))
                        return PdfSignatureValidationResult.Invalid;
                }

                // An RFC3161 signature is itself a timestamp token: its message imprint has to be
                // the hash of the covered bytes, and the token's own signature has to verify.
                if (format == PdfSignatureFormat.RFC3161)
                {
                    byte[] imprint = content.GetHash(out PdfHashAlgorithm imprintAlgorithm);
                    // An unknown imprint algorithm gives Invalid. Otherwise the algorithm's enum
                    // name selects the hash, the hash must equal the imprint, and then the token
                    // itself is verified.
                    return imprintAlgorithm != PdfHashAlgorithm.Unknown && Block.Equals(imprint, HashAlgorithmOids.ComputeHash(imprintAlgorithm.ToString(), dataStreamWithoutContents)) ?
                        this.ValidateTimestamp(content) : PdfSignatureValidationResult.Invalid;
                }

                // SHA1 passes no detached data, because the covered bytes were already matched
                // against the encapsulated hash above. Every other format passes the covered-bytes
                // stream for the CMS check.
                return PdfCryptoService.Default.VerifyFirstCmsSignerInfoSignature(
                    content.RawDataUnsafe,
                    format == PdfSignatureFormat.PKCS7_SHA1 ? null : dataStreamWithoutContents) ?
                    PdfSignatureValidationResult.Valid : PdfSignatureValidationResult.Invalid;
            }
        }

        /// <summary>
        /// Reports Valid only when the CMS signature of the token data verifies, with no detached
        /// data supplied.
        /// </summary>
        private PdfSignatureValidationResult ValidateTimestamp(PdfSignatureContent timestampToken)
        {
            // Perform CMS signature verification on offline timestamp token data.
            // Exceptions are intentionally unhandled - they may indicate that PDF data are invalid.
            if (!PdfCryptoService.Default.VerifyFirstCmsSignerInfoSignature(timestampToken.RawDataUnsafe, null))
                return PdfSignatureValidationResult.Invalid;

            return PdfSignatureValidationResult.Valid;
        }
    }
}
