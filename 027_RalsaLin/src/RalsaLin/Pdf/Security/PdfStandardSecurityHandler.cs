/*
 * Holds what the password-based handlers share: the file key, the MD5 instance, reusable arrays
 * for deriving per-object keys, and a growable output buffer. Embedded files are sealed to go
 * through the stream methods, and Dispose releases the MD5 instance that this handler was given.
 */
using System;
using System.Security.Cryptography;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security
{
    internal abstract class PdfStandardSecurityHandler : PdfSecurityHandler
    {
        protected readonly byte[] fileEncryptionKey;
        private readonly MD5 md5;
        private readonly bool isAes;
        private readonly byte[] objectEncryptionKeyBuffer;
        private readonly byte[] objectEncryptionKey;
        protected byte[] buffer = new byte[16];

        protected PdfStandardSecurityHandler(PdfPasswordEncryption encryption, byte[] fileEncryptionKey, MD5 md5)
            : base(encryption)
        {
            this.fileEncryptionKey = fileEncryptionKey;
            this.md5 = md5;

            var level = encryption.EncryptionLevel;
            if (level != PdfEncryptionLevel.AES_256)
            {
                var encryptionKeyLength = level.KeyLength / 8;
                isAes = level.Algorithm == PdfEncryptionAlgorithm.AES;
                // The array holds the key bytes plus 5 for the object and generation numbers, and
                // 4 more for AES. Example: a 128-bit RC4 key gives 16 + 5 = 21 bytes and a 128-bit
                // AES key gives 25; AES_256 allocates neither array.
                objectEncryptionKeyBuffer = new byte[encryptionKeyLength + 5 + (isAes ? 4 : 0)];

                // The derived key is at most 16 bytes, so only keys under 11 bytes need a
                // separate, shorter result array; a 40-bit key gives 5 + 5 = 10 bytes here.
                if (encryptionKeyLength < 11)
                {
                    objectEncryptionKey = new byte[objectEncryptionKeyBuffer.Length];
                }
            }
        }

        protected byte[] ComputeObjectEncryptionKey(PdfIndirectObjectIdentifier id)
            => PdfEncryptionAlgorithms.Algorithm1(fileEncryptionKey, id, isAes, md5, objectEncryptionKeyBuffer, objectEncryptionKey);

        protected internal sealed override byte[] DecryptEmbeddedFile(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            return DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
        }

        protected internal sealed override byte[] EncryptEmbeddedFile(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            return EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
        }

        protected void EnsureBufferSize(int count)
        {
            if (buffer.Length < count)
            {
                // The buffer grows to the larger of the request and double its current size, never
                // shrinks, and does not keep its old contents. Example: a 16-byte buffer asked for
                // 20 becomes 32, and asked for 100 becomes 100.
                buffer = new byte[Math.Max(count, buffer.Length * 2)];
            }
        }

        public override void Dispose()
        {
            md5?.Dispose();
            base.Dispose();
        }
    }
}
