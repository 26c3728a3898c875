/*
 * Decides, for each string or stream, whether the document's encryption settings call for
 * encrypting or decrypting it, and routes it to the matching abstract method that subclasses
 * implement. The settings are read from the PdfEncryption once, in the constructor, into flags, so
 * Transform does not consult the encryption object again. A false result means the data passes
 * through unchanged and the out values are null or zero; a true result means the out array, index
 * and count describe the transformed bytes.
 */
using System;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Security
{
    internal abstract class PdfSecurityHandler : IPdfSecurityHandler, IDisposable
    {
        private readonly bool transformStrings;
        private readonly bool supportsCryptFilters;
        private readonly bool transformStreams;
        private readonly bool transformEmbeddedFiles;
        private readonly bool transformMetadata;
        /// <summary>
        /// Subclasses receive the range given by index and count and return the array holding the
        /// result, reporting through outIndex and outCount where in that array the result lies.
        /// </summary>
        protected internal abstract byte[] DecryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount);

        protected internal abstract byte[] EncryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount);

        protected internal abstract byte[] DecryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount);

        protected internal abstract byte[] EncryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount);

        protected internal abstract byte[] DecryptEmbeddedFile(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount);

        protected internal abstract byte[] EncryptEmbeddedFile(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount);

        protected PdfEncryption Encryption { get; }

        protected PdfSecurityHandler(PdfEncryption encryption)
        {
            transformStrings = encryption.EncryptStrings;
            // Crypt filters only exist from encryption version 4, so an Identity filter is
            // honoured only when V is at least 4.
            supportsCryptFilters = encryption.V >= 4;
            transformStreams = encryption.EncryptStreams;
            transformEmbeddedFiles = encryption.EncryptEmbeddedFiles;
            transformMetadata = encryption.EncryptMetadataStreams;
            Encryption = encryption;
        }

        public bool Transform(
            PdfStreamDataMode mode, PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, PdfStream stream, out byte[] outBytes, out int outIndex, out int outCount)
        {
            // A null stream means the bytes are a string, and they are transformed only when
            // strings are encrypted.
            if (stream == null)
            {
                if (transformStrings)
                {
                    // Any mode other than Decode is treated as encoding, so it encrypts.
                    outBytes = mode == PdfStreamDataMode.Decode
                        ? DecryptString(id, bytes, index, count, out outIndex, out outCount)
                        : EncryptString(id, bytes, index, count, out outIndex, out outCount);

                    return true;
                }

                outBytes = null;
                outIndex = 0;
                outCount = 0;
                return false;
            }

            var cryptFilter = stream.Filters.CryptFilter;
            // An Identity crypt filter under V 4 or above leaves the stream as it is, ahead of
            // every type-based rule below.
            if (cryptFilter?.CryptFilterName == PdfCryptFilterName.Identity
                && supportsCryptFilters)
            {
                outBytes = null;
                outIndex = 0;
                outCount = 0;
                return false;
            }

            var typeName = stream.Dictionary.TypeValue;
            // A stream with no Type entry is treated as an ordinary stream and follows the stream
            // flag directly.
            if (typeName == null && transformStreams)
            {
                outBytes = mode == PdfStreamDataMode.Decode
                    ? DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
                    : EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

                return true;
            }

            // Typed streams get their own rules: XRef streams are never transformed, embedded
            // files follow their own flag, and metadata follows the metadata flag but uses the
            // stream methods. For example, a Metadata stream with transformMetadata false returns
            // false even when streams are encrypted.
            switch (PdfEnum.GetEnum<PdfObjectType>(typeName))
            {
                case PdfObjectType.XRef:
                    outBytes = null;
                    outIndex = 0;
                    outCount = 0;
                    return false;

                case PdfObjectType.EmbeddedFile:
                    if (transformEmbeddedFiles)
                    {
                        outBytes = mode == PdfStreamDataMode.Decode
                            ? DecryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
                            : EncryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

                        return true;
                    }

                    outBytes = null;
                    outIndex = 0;
                    outCount = 0;
                    return false;

                case PdfObjectType.Metadata:
                    if (transformMetadata)
                    {
                        outBytes = mode == PdfStreamDataMode.Decode
                            ? DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
                            : EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

                        return true;
                    }

                    outBytes = null;
                    outIndex = 0;
                    outCount = 0;
                    return false;
            }

            // Streams of any other type fall back to the ordinary stream flag.
            if (transformStreams)
            {
                outBytes = mode == PdfStreamDataMode.Decode
                    ? DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
                    : EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

                return true;
            }

            outBytes = null;
            outIndex = 0;
            outCount = 0;
            return false;
        }

        /// <summary>
        /// Empty here; subclasses override it to release their crypto objects and then call the
        /// base.
        /// </summary>
        public virtual void Dispose()
        {
        }
    }
}
