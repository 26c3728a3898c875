/*
 * Checks one PDF signature in stages and returns Invalid at the first failure. Unknown and PKCS1
 * formats, unknown content and a failing embedded timestamp token are rejected first. The byte
 * range must start at the file header, skip exactly the Contents hex string, and end at the
 * signature's file section end. The covered bytes are then checked by format: an SHA1 digest
 * compared with the encapsulated content, an RFC3161 imprint, or a CMS signature verified over
 * them.
 */
using System;
using System.Diagnostics;
using System.IO;

using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms
{
    internal class PdfSignatureValidator
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfSignatureValidationInfoProvider validationInfoProvider;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSignatureValidationPolicy validationPolicy = new PdfSignatureValidationPolicy();

        internal PdfSignatureValidator(PdfSignatureValidationInfoProvider validationInfoProvider)
        {
            this.validationInfoProvider = validationInfoProvider;
        }

        public PdfSignatureValidator() : this(new PdfSignatureValidationInfoProvider())
        {
        }

        public PdfSignatureValidationPolicy ValidationPolicy
        {
            get
            {
                return this.validationPolicy;
            }

            set
            {
                // Null is rejected, so ValidationPolicy never returns null.
                this.validationPolicy = value ?? throw new ArgumentNullException(nameof(value));
            }
        }

        internal PdfSignatureValidationResult Validate(PdfSignature signature, PdfDocument document)
        {
            var format = signature.Format;

            if (format == PdfSignatureFormat.Unknown || format == PdfSignatureFormat.PKCS1)
            {
                return PdfSignatureValidationResult.Invalid;
            }

            var content = signature.Content;

            if (content.Format == PdfSignatureContentFormat.Unknown)
            {
                return PdfSignatureValidationResult.Invalid;
            }

            var timestampToken = content.TimestampToken;

            if (timestampToken != null)
            {
                if (!this.ValidateTimestamp(timestampToken).IsValid)
                {
                    return PdfSignatureValidationResult.Invalid;
                }
            }

            // A document without loaded file objects has no bytes to check.
            var file = document.FileObjects?.FileSection.File;

            if (file == null)
            {
                return PdfSignatureValidationResult.Invalid;
            }

            // ByteRange holds offset1, length1, offset2, length2 relative to the header. With
            // header at 0 and [0, 1000, 1500, 200], bytes 0..1000 and 1500..1700 are covered and
            // 1000..1500 must be the Contents string.
            var rawByteRange = signature.ByteRange;
            var startPosition = file.Header.Position;
            var position1 = rawByteRange[0] + startPosition;
            var length1 = rawByteRange[1];
            var position2 = rawByteRange[2] + startPosition;
            var length2 = rawByteRange[3];

            // The first range must begin at the header, so no leading bytes go unsigned.
            if (position1 != startPosition)
            {
                return PdfSignatureValidationResult.Invalid;
            }

            // The gap between the two ranges must be exactly the Contents hex string and nothing
            // else.
            if (!file.Reader.CheckHexadecimalString(position1 + length1, position2, signature.ContentsEntry))
            {
                return PdfSignatureValidationResult.Invalid;
            }

            // The second range must end where the signature's file section ends.
            if ((position2 + length2) != signature.FileSection.EndPosition)
            {
                return PdfSignatureValidationResult.Invalid;
            }

            var fileStream = file.Stream;

            // The file stream is moved to the first range before the covered-bytes stream is built
            // from it.
            fileStream.Position = position1;

            using (var stream = PdfSignedFileWriter.GetFileStreamWithoutContents(fileStream, length1, position2, length2))
            {
                if (format == PdfSignatureFormat.PKCS7_SHA1)
                {
                    // For PKCS7_SHA1 the encapsulated content is the SHA1 digest of the covered
                    // bytes.
                    var hash = HashAlgorithmOids.ComputeHash("SHA1", stream);

                    if (!Block.Equals(content.EncapsulatedContent, hash))
                    {
                        return PdfSignatureValidationResult.Invalid;
                    }
                }

                // An RFC3161 signature is itself a timestamp token: its message imprint has to be
                // the hash of the covered bytes, and the token's own signature has to verify.
                if (format == PdfSignatureFormat.RFC3161)
                {
                    var imprint = content.GetHash(out var imprintAlgorithm);

                    // An unknown imprint algorithm fails at once; a matching imprint leads to
                    // verifying the token's own signature.
                    return imprintAlgorithm != PdfHashAlgorithm.Unknown && Block.Equals(imprint, HashAlgorithmOids.ComputeHash(imprintAlgorithm.ToString(), stream)) ? this.ValidateTimestamp(content) : PdfSignatureValidationResult.Invalid;
                }

                // PKCS7_SHA1 content was already compared with the covered bytes, so no detached
                // data is passed; other formats pass the covered bytes as detached content.
                return PdfCryptoService.Default.VerifyFirstCmsSignerInfoSignature(content.RawDataUnsafe, format != PdfSignatureFormat.PKCS7_SHA1 ? stream : null) ? PdfSignatureValidationResult.Valid : PdfSignatureValidationResult.Invalid;
            }
        }

        /// <summary>
        /// Only the first CMS signer's signature is verified, with no detached data, so the token
        /// is checked against its own encapsulated content.
        /// </summary>
        private PdfSignatureValidationResult ValidateTimestamp(PdfSignatureContent timestampToken)
        {
            if (!PdfCryptoService.Default.VerifyFirstCmsSignerInfoSignature(timestampToken.RawDataUnsafe, null))
            {
                return PdfSignatureValidationResult.Invalid;
            }

            return PdfSignatureValidationResult.Valid;
        }
    }
}
