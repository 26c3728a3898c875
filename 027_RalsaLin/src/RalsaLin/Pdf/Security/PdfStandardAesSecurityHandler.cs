/*
 * Encrypts and decrypts strings and streams with AES in CBC mode with PKCS7 padding, where each
 * encrypted value is a 16-byte IV followed by the ciphertext. For revision 4 and below the key is
 * recomputed per object from its ID; above revision 4 the file key is set once in the constructor.
 * The Aes instance, the IV array and the inherited buffer are reused across calls.
 */
using System.Security.Cryptography;
using RalsaLin.Cryptography;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security
{
    internal sealed class PdfStandardAesSecurityHandler : PdfStandardSecurityHandler
    {
        private readonly bool isRevision4OrLess;
        private readonly Aes algorithm = Aes.Create();
        private readonly byte[] iv = new byte[16];

        public PdfStandardAesSecurityHandler(PdfPasswordEncryption encryption, byte[] fileEncryptionKey, MD5 md5)
            : base(encryption, fileEncryptionKey, md5)
        {
            isRevision4OrLess = encryption.R <= 4;
            // KeyLength is in bits, the unit that Aes.KeySize expects.
            algorithm.KeySize = encryption.EncryptionLevel.KeyLength;
            algorithm.Mode = CipherMode.CBC;
            algorithm.Padding = PaddingMode.PKCS7;

            if (!isRevision4OrLess)
            {
                algorithm.Key = this.fileEncryptionKey;
            }
        }

        protected internal override byte[] DecryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            if (isRevision4OrLess)
            {
                algorithm.Key = ComputeObjectEncryptionKey(id);
            }

            return DecryptStringOrStream(bytes, index, count, out outIndex, out outCount);
        }

        protected internal override byte[] DecryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            // The per-object key is recomputed only when the stream has no crypt filter; otherwise
            // the key already set on the algorithm is used.
            if (isRevision4OrLess && cryptFilter == null)
            {
                algorithm.Key = ComputeObjectEncryptionKey(id);
            }

            return DecryptStringOrStream(bytes, index, count, out outIndex, out outCount);
        }

        private byte[] DecryptStringOrStream(byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            // Empty input has no IV to read, so it is returned unchanged.
            if (count == 0)
            {
                outIndex = index;
                outCount = count;
                return bytes;
            }

            // Read initialization vector.
            Block.Copy(bytes, index, iv, 0, 16);

            // Decrypt from offset 16.
            index += 16;
            count -= 16;

            algorithm.IV = iv;

            // Room for the ciphertext alone is enough, since the IV has been stripped and removing
            // the padding can only shorten the output.
            EnsureBufferSize(count);

            return algorithm.Decrypt(bytes, index, count, buffer, out outIndex, out outCount);
        }

        protected internal override byte[] EncryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            if (isRevision4OrLess)
            {
                algorithm.Key = ComputeObjectEncryptionKey(id);
            }

            return EncryptStringOrStream(bytes, index, count, out outIndex, out outCount);
        }

        protected internal override byte[] EncryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            if (isRevision4OrLess && cryptFilter == null)
            {
                algorithm.Key = ComputeObjectEncryptionKey(id);
            }

            return EncryptStringOrStream(bytes, index, count, out outIndex, out outCount);
        }

        private byte[] EncryptStringOrStream(byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            // Room for the 16-byte IV plus the PKCS7-padded ciphertext, as padding always adds 1
            // to 16 bytes. Example: count 20 gives 16 + 20 + 16 - 4 = 48, which is 16 for the IV
            // and 32 for two blocks; count 32 gives 64, because a full padding block is added.
            EnsureBufferSize(16 + count + 16 - count % 16);

            // A fresh IV is made for each call and copied to the front of the buffer, where
            // DecryptStringOrStream expects to read it back.
            algorithm.GenerateIV();
            Block.Copy(algorithm.IV, 0, buffer, 0, 16);
            return algorithm.Encrypt(bytes, index, count, buffer, out outIndex, out outCount);
        }

        public override void Dispose()
        {
            // Clears the Aes instance before the base disposes the MD5 instance.
            algorithm.Clear();
            base.Dispose();
        }
    }
}
