/*
 * Encrypts and decrypts with RC4, resetting the key from the object ID before every call. RC4
 * applies the same transform in both directions, so decryption works in place and returns the
 * caller's array with its index and count. Encryption instead writes into the shared buffer and
 * returns it from offset 0, leaving the input untouched.
 */
using System.Security.Cryptography;
using RalsaLin.Cryptography;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security
{
    /// <summary>
    /// RC4 uses the per-object key for strings and streams, whether or not a stream has a crypt
    /// filter.
    /// </summary>
    internal sealed class PdfStandardRC4SecurityHandler : PdfStandardSecurityHandler
    {
        private readonly RC4 rc4;

        public PdfStandardRC4SecurityHandler(PdfPasswordEncryption encryption, byte[] fileEncryptionKey, MD5 md5, RC4 rc4)
            : base(encryption, fileEncryptionKey, md5)
        {
            this.rc4 = rc4;
        }

        protected internal override byte[] DecryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            rc4.Key = ComputeObjectEncryptionKey(id);
            rc4.Transform(bytes, index, count);
            outIndex = index;
            outCount = count;
            return bytes;
        }

        protected internal override byte[] EncryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            rc4.Key = ComputeObjectEncryptionKey(id);
            // EnsureBufferSize may replace buffer with a larger array, so buffer is read only
            // after this call.
            EnsureBufferSize(count);
            rc4.Transform(bytes, index, buffer, 0, count);
            outIndex = 0;
            outCount = count;
            // The returned buffer is reused, so its contents are overwritten by the next encrypt
            // call and must be consumed before then.
            return buffer;
        }

        protected internal override byte[] DecryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            rc4.Key = ComputeObjectEncryptionKey(id);
            rc4.Transform(bytes, index, count);
            outIndex = index;
            outCount = count;
            return bytes;
        }

        protected internal override byte[] EncryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            rc4.Key = ComputeObjectEncryptionKey(id);
            EnsureBufferSize(count);
            rc4.Transform(bytes, index, buffer, 0, count);
            outIndex = 0;
            outCount = count;
            return buffer;
        }
    }
}
