/*
 * AES-CBC handler for standard password security, where each encrypted string or stream is a
 * 16-byte IV followed by PKCS7-padded ciphertext. For revision 4 or less, a per-object key is set
 * before each call; for streams this happens only when no crypt filter is passed. Above revision
 * 4, the file key is set once in the constructor. Results are written into the shared buffer
 * inherited from the base class.
 */
using System.Security.Cryptography;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Security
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

			// KeyLength is given in bits, which is the unit the AES key size expects.
			algorithm.KeySize = encryption.EncryptionLevel.KeyLength;
			algorithm.Mode = CipherMode.CBC;
			algorithm.Padding = PaddingMode.PKCS7;

			if (!isRevision4OrLess)
			{
				algorithm.Key = fileEncryptionKey;
			}
		}

		protected internal override byte[] DecryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount)
		{
			if (isRevision4OrLess)
			{
				algorithm.Key = ComputeObjectEncryptionKey(id);
			}

			return DecryptStringOrStream(bytes, index, count, out outIndex, out outCount);
		}

		protected internal override byte[] DecryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			if (isRevision4OrLess && cryptFilter == null)
			{
				algorithm.Key = ComputeObjectEncryptionKey(id);
			}

			return DecryptStringOrStream(bytes, index, count, out outIndex, out outCount);
		}

		private byte[] DecryptStringOrStream(byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			// Empty input is returned unchanged, because there is no IV to read.
			if (count == 0)
			{
				outIndex = index;
				outCount = count;
				return bytes;
			}

			// For example, 48 input bytes give a 16-byte IV and 32 bytes of ciphertext, which are
			// passed to Decrypt.
			Block.Copy(bytes, index, iv, 0, 16);

			index += 16;
			count -= 16;

			algorithm.IV = iv;

			EnsureBufferSize(count);
			return algorithm.Decrypt(bytes, index, count, buffer, out outIndex, out outCount);
		}

		protected internal override byte[] EncryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount)
		{
			if (isRevision4OrLess)
			{
				algorithm.Key = ComputeObjectEncryptionKey(id);
			}

			return EncryptStringOrStream(bytes, index, count, out outIndex, out outCount);
		}

		protected internal override byte[] EncryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			if (isRevision4OrLess && cryptFilter == null)
			{
				algorithm.Key = ComputeObjectEncryptionKey(id);
			}

			return EncryptStringOrStream(bytes, index, count, out outIndex, out outCount);
		}

		private byte[] EncryptStringOrStream(byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			// Reserves room for the IV plus the padded ciphertext. For 20 bytes this is 16+20+16-4
			// = 48. For 32 bytes it is 16+32+16 = 64, because PKCS7 adds a whole block when the
			// length is already a multiple of 16.
			EnsureBufferSize(16 + count + 16 - count % 16);
			// A fresh IV for each call is copied to the start of buffer, which is the layout
			// DecryptStringOrStream reads.
			algorithm.GenerateIV();
			Block.Copy(algorithm.IV, 0, buffer, 0, 16);

			return algorithm.Encrypt(bytes, index, count, buffer, out outIndex, out outCount);
		}

		public override void Dispose()
		{
			algorithm.Clear();
			base.Dispose();
		}
	}
}
