/*
 * Shared base for the standard password handlers. It holds the file key and MD5 and sizes the
 * scratch arrays for per-object key derivation. It also sends embedded files through the stream
 * methods and owns the growable output buffer.
 */
using System;
using System.Security.Cryptography;
using RalsaLin.Office.Extensions;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Security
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
			// For AES_256 no per-object key arrays are created, so ComputeObjectEncryptionKey is
			// not prepared for that level.
			if (level == PdfEncryptionLevel.AES_256)
			{
				return;
			}

			var fileEncryptionKeyLength = level.KeyLength / 8;
			isAes = level.Algorithm == PdfEncryptionAlgorithm.AES;
			// Sized as the key bytes, plus five for object number and generation, plus four salt
			// bytes for AES. For example, a 128-bit AES key gives 16+5+4 = 25.
			objectEncryptionKeyBuffer = new byte[fileEncryptionKeyLength + 5 + (isAes ? 4 : 0)];
			// Keys of 11 bytes or more leave objectEncryptionKey null. Shorter keys get an array
			// the length of the buffer, for example 10 for a 40-bit RC4 key.
			if (fileEncryptionKeyLength >= 11)
			{
				return;
			}

			objectEncryptionKey = new byte[objectEncryptionKeyBuffer.Length];
		}

		protected byte[] ComputeObjectEncryptionKey(PdfIndirectObjectIdentifier id)
		{
			return PdfEncryptionAlgorithms.Algorithm1(fileEncryptionKey, id, isAes, md5, objectEncryptionKeyBuffer,
				objectEncryptionKey);
		}

		protected internal sealed override byte[] DecryptEmbeddedFile(PdfIndirectObjectIdentifier id,
			PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			return DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
		}

		protected internal sealed override byte[] EncryptEmbeddedFile(PdfIndirectObjectIdentifier id,
			PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			return EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
		}

		protected void EnsureBufferSize(int count)
		{
			if (buffer.Length < count)
			{
				// The buffer at least doubles, so from 16, requests of 20 and then 40 give 32 and
				// then 64. It never shrinks, and each call's result overwrites the previous one.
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
