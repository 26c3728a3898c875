/*
 * RC4 handler for standard password security. Before every call it derives a per-object key from
 * the object's identifier. Decryption transforms the caller's bytes in place and returns them.
 * Encryption writes into the shared buffer from offset 0 and leaves the input untouched.
 */
using System.Security.Cryptography;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Security
{
	internal sealed class PdfStandardRC4SecurityHandler : PdfStandardSecurityHandler
	{
		/// <summary>
		/// The caller supplies this RC4 instance, and this class does not dispose it.
		/// </summary>
		private readonly RC4 rc4;

		public PdfStandardRC4SecurityHandler(PdfPasswordEncryption encryption, byte[] fileEncryptionKey, MD5 md5,
			RC4 rc4) : base(encryption, fileEncryptionKey, md5)
		{
			this.rc4 = rc4;
		}

		protected internal override byte[] DecryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount)
		{
			rc4.Key = ComputeObjectEncryptionKey(id);
			// Works in place: the input range is overwritten, and the same index and count are
			// returned.
			rc4.Transform(bytes, index, count);

			outIndex = index;
			outCount = count;
			return bytes;
		}

		protected internal override byte[] EncryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount)
		{
			rc4.Key = ComputeObjectEncryptionKey(id);
			EnsureBufferSize(count);
			// Output goes to buffer, which the next encryption call overwrites.
			rc4.Transform(bytes, index, buffer, 0, count);

			outIndex = 0;
			outCount = count;
			return buffer;
		}

		protected internal override byte[] DecryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			// Streams use the per-object key, whether or not a crypt filter is attached.
			rc4.Key = ComputeObjectEncryptionKey(id);

			rc4.Transform(bytes, index, count);

			outIndex = index;
			outCount = count;
			return bytes;
		}

		protected internal override byte[] EncryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount)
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
