/*
 * Immutable value that pairs an encryption algorithm with a key length in bits. It offers four
 * predefined levels and value equality over both fields.
 */
using System;
namespace RalsaLin.Pdf.Security
{
	internal struct PdfEncryptionLevel : IEquatable<PdfEncryptionLevel>
	{
		public PdfEncryptionAlgorithm Algorithm { get; }
		public int KeyLength { get; }
		public static readonly PdfEncryptionLevel RC4_40 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.RC4, 40);
		public static readonly PdfEncryptionLevel RC4_128 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.RC4, 128);
		public static readonly PdfEncryptionLevel AES_128 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.AES, 128);
		public static readonly PdfEncryptionLevel AES_256 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.AES, 256);
		public PdfEncryptionLevel(PdfEncryptionAlgorithm algorithm, int keyLength)
		{
			Algorithm = algorithm;
			KeyLength = keyLength;
		}
		public bool Equals(PdfEncryptionLevel other)
		{
			if (Algorithm == other.Algorithm)
			{
				return KeyLength == other.KeyLength;
			}
			return false;
		}
		public override bool Equals(object obj)
		{
			// Null and boxed values of other types compare unequal.
			if (!(obj is PdfEncryptionLevel))
			{
				return false;
			}
			return Equals((PdfEncryptionLevel)obj);
		}
		public override int GetHashCode()
		{
			// Puts the key length above bit 16 and the algorithm in the low bits; for example,
			// KeyLength 128 gives 128 << 16 = 8388608, which is then OR'd with the algorithm's
			// integer value.
			return (KeyLength << 16) | (int)Algorithm;
		}
		public override string ToString()
		{
			// Puts the bit length first and the algorithm second, for example "128-bit AES" for
			// AES_128.
			return Messages.Format("{0}-bit {1}", KeyLength, Algorithm);
		}
		public static bool operator ==(PdfEncryptionLevel first, PdfEncryptionLevel second)
		{
			return first.Equals(second);
		}
		public static bool operator !=(PdfEncryptionLevel first, PdfEncryptionLevel second)
		{
			return !(first == second);
		}
	}
}
