using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml;

namespace External.Encryption
{
	internal sealed class OpenXmlAgileEncryption
	{
		private static byte[] encryptedVerifierHashInputBlockKey = new byte[]
		{
			254,
			167,
			210,
			118,
			59,
			75,
			158,
			121
		};
		private static byte[] encryptedVerifierHashValueBlockKey = new byte[]
		{
			215,
			170,
			15,
			109,
			48,
			97,
			52,
			78
		};
		private static byte[] encryptedKeyValueBlockKey = new byte[]
		{
			20,
			110,
			11,
			231,
			171,
			172,
			208,
			214
		};
		private static byte[] encryptedDataIntegritySaltBlockKey = new byte[]
		{
			95,
			178,
			173,
			1,
			12,
			185,
			225,
			246
		};
		private static byte[] encryptedDataIntegrityHmacValueBlocKkey = new byte[]
		{
			160,
			103,
			127,
			2,
			178,
			44,
			132,
			51
		};
		private int blockSize;
		private int keyBits;
		private string cipherChaining;
		private int spinCount;
		public byte[] DecryptAgileOnly(string password, byte[] eInfo, byte[] ePackage)
		{
			XmlDocument xmlDocument = new XmlDocument();
			xmlDocument.XmlResolver = null;
			xmlDocument.PreserveWhitespace = true;
			MemoryStream stream = new MemoryStream(eInfo);
			xmlDocument.Load(stream);
			XmlAttribute xmlAttribute = xmlDocument["encryption"]["keyData"].Attributes["blockSize"];
			this.blockSize = OpenXmlAgileEncryption.ConvertToInt(xmlAttribute);
			XmlAttribute xmlAttribute2 = xmlDocument["encryption"]["keyData"].Attributes["keyBits"];
			this.keyBits = OpenXmlAgileEncryption.ConvertToInt(xmlAttribute2);
			this.cipherChaining = xmlDocument["encryption"]["keyData"].Attributes["cipherChaining"].Value;
			XmlAttribute xmlAttribute3 = xmlDocument["encryption"]["keyEncryptors"]["keyEncryptor"]["p:encryptedKey"].Attributes["spinCount"];
			this.spinCount = OpenXmlAgileEncryption.ConvertToInt(xmlAttribute3);
			XmlAttribute xmlAttribute4 = xmlDocument["encryption"]["keyEncryptors"]["keyEncryptor"]["p:encryptedKey"].Attributes["saltValue"];
			byte[] bytes = Convert.FromBase64String(xmlAttribute4.Value);
			XmlAttribute xmlAttribute5 = xmlDocument["encryption"]["keyData"].Attributes["saltValue"];
			byte[] bytes2 = Convert.FromBase64String(xmlAttribute5.Value);
			XmlAttribute xmlAttribute6 = xmlDocument["encryption"]["keyEncryptors"]["keyEncryptor"]["p:encryptedKey"].Attributes["encryptedVerifierHashInput"];
			byte[] data = Convert.FromBase64String(xmlAttribute6.Value);
			XmlAttribute xmlAttribute7 = xmlDocument["encryption"]["keyEncryptors"]["keyEncryptor"]["p:encryptedKey"].Attributes["encryptedVerifierHashValue"];
			byte[] data2 = Convert.FromBase64String(xmlAttribute7.Value);
			XmlAttribute xmlAttribute8 = xmlDocument["encryption"]["keyEncryptors"]["keyEncryptor"]["p:encryptedKey"].Attributes["encryptedKeyValue"];
			byte[] data3 = Convert.FromBase64String(xmlAttribute8.Value);
			XmlAttribute xmlAttribute9 = xmlDocument["encryption"]["keyEncryptors"]["keyEncryptor"]["p:encryptedKey"].Attributes["hashAlgorithm"];
			HashAlgorithm hashAlgorithm = null;
			if (xmlAttribute9.Value == "SHA1")
			{
				hashAlgorithm = new SHA1Managed();
			}
			else
			{
				if (!(xmlAttribute9.Value == "SHA512"))
				{
					throw new NotSupportedException("Only SHA1 and SHA512 hash functions supported");
				}
				hashAlgorithm = new SHA512Managed();
			}
			byte[] passwordBytes = Encoding.Unicode.GetBytes(password);
			byte[] key = this.GenerateAgileEncryptionKey(hashAlgorithm, bytes, passwordBytes, OpenXmlAgileEncryption.encryptedVerifierHashInputBlockKey, this.keyBits / 8);
			byte[] ivBytes = bytes;
			int num;
			byte[] value = this.DecryptWithSymmetricKeyAlgorithm(key, ivBytes, data, out num);
			key = this.GenerateAgileEncryptionKey(hashAlgorithm, bytes, passwordBytes, OpenXmlAgileEncryption.encryptedVerifierHashValueBlockKey, this.keyBits / 8);
			byte[] value2 = this.DecryptWithSymmetricKeyAlgorithm(key, ivBytes, data2, out num);
			if (hashAlgorithm.ComputeHash(value).SequenceEqual(value2.Take(hashAlgorithm.HashSize / 8)))
			{
				key = this.GenerateAgileEncryptionKey(hashAlgorithm, bytes, passwordBytes, OpenXmlAgileEncryption.encryptedKeyValueBlockKey, this.keyBits / 8);
				byte[] decryptedKeyValue = this.DecryptWithSymmetricKeyAlgorithm(key, ivBytes, data3, out num);
				byte[] decryptedPackage = new byte[ePackage.Length - 8];
				for (int i = 0; i * 0x1000 < decryptedPackage.Length; i++)
				{
					this.DecryptProcess(ePackage, decryptedPackage, 8 + i * 0x1000, i * 0x1000, hashAlgorithm, bytes2, this.blockSize, decryptedKeyValue, i);
				}
				Array.Resize(ref decryptedPackage, (int)BitConverter.ToUInt64(ePackage, 0));
				return decryptedPackage;
			}
			return null;
		}
		private static int ConvertToInt(XmlAttribute xmlAttribute)
		{
			return Convert.ToInt32(xmlAttribute.Value);
		}
		public void DecryptProcess(byte[] src, byte[] dst, int srcOffset, int dstOffset, HashAlgorithm hashAlg, byte[] keyDataSaltBytes, int kdBlockSize, byte[] decryptedKeyValue, int chunk)
		{
			byte[] iV = OpenXmlAgileEncryption.CorrectHashSize(OpenXmlAgileEncryption.HashAppend(hashAlg, keyDataSaltBytes, BitConverter.GetBytes(chunk)), kdBlockSize, 0);
			byte[] decrypt = new byte[Math.Min(0x1000, src.Length - srcOffset)];
			Buffer.BlockCopy(src, srcOffset, decrypt, 0, decrypt.Length);
			int decryptedCount;
			byte[] array = this.DecryptWithSymmetricKeyAlgorithm(decryptedKeyValue, iV, decrypt, out decryptedCount);
			Buffer.BlockCopy(array, 0, dst, dstOffset, array.Length);
		}
		public byte[] GenerateAgileEncryptionKey(HashAlgorithm hashAlg, byte[] salt, byte[] password, byte[] blockKey, int hashSize)
		{
			hashAlg.Initialize();
			salt = OpenXmlAgileEncryption.HashAppend(hashAlg, salt, password);
			for (int i = 0; i < this.spinCount; i++)
			{
				salt = OpenXmlAgileEncryption.HashAppend(hashAlg, BitConverter.GetBytes(i), salt);
			}
			if (blockKey != null)
			{
				salt = OpenXmlAgileEncryption.HashAppend(hashAlg, salt, blockKey);
			}
			return OpenXmlAgileEncryption.CorrectHashSize(salt, hashSize, 0);
		}
		public static byte[] CorrectHashSize(byte[] hashBuf, int size, byte padding)
		{
			byte[] array = new byte[size];
			Array.Clear(array, 0, size);
			if (hashBuf.Length >= size)
			{
				Array.Copy(hashBuf, array, size);
			}
			else
			{
				Array.Copy(hashBuf, array, hashBuf.Length);
				for (int i = hashBuf.Length; i < size; i++)
				{
					array[i] = padding;
				}
			}
			return array;
		}
		public static byte[] HashAppend(HashAlgorithm alg, byte[] hashBuf, byte[] block)
		{
			if (block != null)
			{
				byte[] array = new byte[hashBuf.Length + block.Length];
				Array.Copy(hashBuf, 0, array, 0, hashBuf.Length);
				Array.Copy(block, 0, array, hashBuf.Length, block.Length);
				return alg.ComputeHash(array);
			}
			return alg.ComputeHash(hashBuf);
		}
		public byte[] DecryptWithSymmetricKeyAlgorithm(byte[] keyBytes, byte[] ivBytes, byte[] sourceBytes, out int decryptedByteCount)
		{
			byte[] array = new byte[sourceBytes.Length];
			SymmetricAlgorithm symmetricAlgorithm = new RijndaelManaged();
			symmetricAlgorithm.Mode = CipherMode.CBC;
			symmetricAlgorithm.Padding = PaddingMode.None;
			byte[] iv = new byte[symmetricAlgorithm.BlockSize / 8];
			Array.Copy(ivBytes, iv, Math.Min(iv.Length, ivBytes.Length));
			decryptedByteCount = symmetricAlgorithm.CreateDecryptor(keyBytes, iv).TransformBlock(sourceBytes, 0, sourceBytes.Length, array, 0);
			return array;
		}
	}
}
