using System;
using System.IO;
using System.IO.Packaging;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using External.CompoundFile;
namespace External.Encryption
{
	internal sealed partial class OpenXmlEncryption
	{
		private enum ProviderType
		{
			Any = 0,
			RC4 = 1,
			AES = 24
		}
		private enum AlgId
		{
			ByFlags = 0,
			RC4 = 26625,
			AES128 = 26126,
			AES192 = 26127,
			AES256 = 26128
		}
		private enum AlgHashId
		{
			Any = 0,
			RC4 = 32768,
			SHA1 = 32772
		}
		private ushort versionMajor;
		private ushort versionMinor;
		private EncryptionFlags encryptionFlags;
		private uint sizeExtra;
		private OpenXmlEncryption.AlgId algId = OpenXmlEncryption.AlgId.AES128;
		private OpenXmlEncryption.AlgHashId algHashId = OpenXmlEncryption.AlgHashId.SHA1;
		private int keySize = 128;
		private OpenXmlEncryption.ProviderType providerType = OpenXmlEncryption.ProviderType.AES;
		private int saltSize = 16;
		private byte[] salt;
		private byte[] encryptedVerifier;
		private int verifierHashSize;
		private byte[] encryptedVerifierHash;
		private byte[] encryptedPackage;
		private byte[] encryptionInfo;
		private MemoryStream DecryptToStream(Stream stream, string password)
		{
			MemoryStream result = null;
			stream.Position = 0L;
			BinaryReader binaryReader = new BinaryReader(stream);
			this.versionMajor = binaryReader.ReadUInt16();
			this.versionMinor = binaryReader.ReadUInt16();
			this.encryptionFlags = (EncryptionFlags)binaryReader.ReadUInt32();
			if (this.versionMajor == 4 && this.versionMinor == 4 && this.encryptionFlags == EncryptionFlags.ExternalCryptographicProvider)
			{
				XmlDocument xmlDocument = new XmlDocument();
				try
				{
					xmlDocument.XmlResolver = null;
					xmlDocument.PreserveWhitespace = true;
					MemoryStream memoryStream = new MemoryStream();
					byte[] array = new byte[0x1000];
					int count;
					while ((count = stream.Read(array, 0, array.Length)) > 0)
					{
						memoryStream.Write(array, 0, count);
					}
					memoryStream.Position = 0L;
					this.encryptionInfo = memoryStream.ToArray();
					xmlDocument.Load(new MemoryStream(this.encryptionInfo));
					string xpath = "//p:encryption";
					XmlNamespaceManager xmlNamespaceManager = new XmlNamespaceManager(xmlDocument.NameTable);
					xmlNamespaceManager.AddNamespace("p", xmlDocument.DocumentElement.NamespaceURI);
					XmlNode xmlNode = xmlDocument.SelectSingleNode(xpath, xmlNamespaceManager);
					this.encryptedPackage = new byte[stream.Length - (long)(this.encryptionInfo.Length + 8)];
					binaryReader.Read(this.encryptedPackage, 0, this.encryptedPackage.Length);
					byte[] array2;
					if (xmlNode.Attributes["xmlns"].Value == "http://schemas.microsoft.com/office/2006/encryption")
					{
						OpenXmlAgileEncryption openXmlAgileEncryption = new OpenXmlAgileEncryption();
						array2 = openXmlAgileEncryption.DecryptAgileOnly(password, this.encryptionInfo, this.encryptedPackage);
					}
					else
					{
						array2 = this.DecryptInternal(password, this.encryptionInfo, this.encryptedPackage);
					}
					if (array2 != null)
					{
						binaryReader.Close();
						this.encryptedPackage = null;
						MemoryStream stream2 = new MemoryStream(array2);
						OpenMcdf.CompoundFile compoundFile = new OpenMcdf.CompoundFile(stream2);
						Ole2CompoundFile stgRoot = new Ole2CompoundFile(compoundFile.RootStorage);
						array2 = this.DecryptToArray(stgRoot, password);
						if (array2 != null && array2.Length > 0)
						{
							int length = BitConverter.ToInt32(array2, 0);
							if (length < 0 || length > array2.Length - 4)
							{
								throw new InvalidDataException("The decrypted package length is out of range.");
							}
							result = new MemoryStream(array2.Take(4, length));
						}
					}
					return result;
				}
				catch (Exception exception)
				{
					if (exception.InnerException == null)
					{
						throw exception;
					}
					throw exception.InnerException;
				}
			}
			if (this.versionMajor == 3 && (this.versionMinor == 2 || this.versionMinor == 3 || this.versionMinor == 4) && this.encryptionFlags == EncryptionFlags.ExternalCryptographicProvider)
			{
				this.sizeExtra = binaryReader.ReadUInt32();
				this.algId = (OpenXmlEncryption.AlgId)binaryReader.ReadUInt32();
				this.algHashId = (OpenXmlEncryption.AlgHashId)binaryReader.ReadUInt32();
				this.keySize = binaryReader.ReadInt32();
				this.providerType = (OpenXmlEncryption.ProviderType)binaryReader.ReadUInt32();
				binaryReader.BaseStream.Position = 12L + this.sizeExtra;
				this.saltSize = binaryReader.ReadInt32();
				this.salt = binaryReader.ReadBytes(0x10);
				this.encryptedVerifier = binaryReader.ReadBytes(0x10);
				this.verifierHashSize = binaryReader.ReadInt32();
				this.encryptedVerifierHash = binaryReader.ReadBytes(0x14);
				long packageSize = stream.Length - (8L + binaryReader.ReadInt32());
				if (packageSize < 0L || packageSize > stream.Length)
				{
					throw new InvalidDataException("The encrypted package size is out of range.");
				}
				this.encryptedPackage = new byte[packageSize];
				binaryReader.Read(this.encryptedPackage, 0, this.encryptedPackage.Length);
				byte[] decrypted = this.DecryptToArray(stream, password);
				return decrypted != null ? new MemoryStream(decrypted) : null;
			}
			binaryReader = null;
			return result;
		}
		private byte[] DecryptToArray(Stream stream, string password)
		{
			if (this.versionMajor == 4 && this.versionMinor == 4 && this.encryptionFlags == EncryptionFlags.ExternalCryptographicProvider)
			{
				if (PackageHelper.OpenPackage(stream).PackageProperties.ContentStatus == "Encrypted-Agile")
				{
					OpenXmlAgileEncryption openXmlAgileEncryption = new OpenXmlAgileEncryption();
					return openXmlAgileEncryption.DecryptAgileOnly(password, this.encryptionInfo, this.encryptedPackage);
				}
				OpenMcdf.CompoundFile compoundFile = new OpenMcdf.CompoundFile(stream);
				Ole2CompoundFile stgRoot = new Ole2CompoundFile(compoundFile.RootStorage);
				return this.DecryptToArray(stgRoot, password);
			}
			if ((this.versionMajor == 3 && (this.versionMinor == 2 || this.versionMinor == 3 || this.versionMinor == 4)) && this.encryptionFlags == EncryptionFlags.ExternalCryptographicProvider)
			{
				byte[] array = null;
				OpenXmlStandardEncryption openXmlStandardEncryption = new OpenXmlStandardEncryption();
				byte[] salt = this.GeneratePasswordHashUsingSHA1(password);
				byte[] key = new SHA().DeriveKey(salt);
				OpenXmlStandardDecryptor openXmlStandardDecryptor = new OpenXmlStandardDecryptor();
				openXmlStandardDecryptor.key = key;
				MemoryStream stream3 = new MemoryStream(openXmlStandardDecryptor.Decrypt(this.encryptedVerifier));
				MemoryStream stream4 = new MemoryStream(openXmlStandardDecryptor.Decrypt(this.encryptedVerifierHash));
				if (openXmlStandardEncryption.VerifyHash(DataTransformation.Decompress(stream3), DataTransformation.Decompress(stream4)))
				{
					array = openXmlStandardDecryptor.Decrypt(this.encryptedPackage);
				}
				return array;
			}
			return null;
		}
		private static MemoryStream PadArray(MemoryStream packageContents)
		{
			byte[] array = new byte[packageContents.Length];
			packageContents.Read(array, 0, array.Length);
			int num = array.Length % 0x10;
			if (num > 0)
			{
				byte[] src = new RNGCryptoServiceProvider().GenerateBytes(0x10 - num);
				Array.Resize<byte>(ref array, array.Length + 0x10 - num);
				Buffer.BlockCopy(src, 0, array, array.Length - (0x10 - num), 0x10 - num);
			}
			MemoryStream memoryStream = new MemoryStream();
			memoryStream.Write(BitConverter.GetBytes(packageContents.Length), 0, 4);
			memoryStream.Write(array, 0, array.Length);
			return memoryStream;
		}
		private byte[] GenerateEncryptionHeader()
		{
			MemoryStream memoryStream = new MemoryStream();
			BinaryWriter binaryWriter = new BinaryWriter(memoryStream, Encoding.Unicode);
			this.encryptionFlags = (EncryptionFlags.FlagCryptoAPI | EncryptionFlags.ExternalCryptographicProvider);
			binaryWriter.Write((int)this.encryptionFlags);
			binaryWriter.Write(0);
			binaryWriter.Write(26126);
			binaryWriter.Write(32772);
			binaryWriter.Write(128);
			binaryWriter.Write(1);
			binaryWriter.Write(0);
			binaryWriter.Write(0);
			binaryWriter.Write(Encoding.Unicode.GetBytes("Microsoft Enhanced RSA and AES Cryptographic Provider\0"));
			return memoryStream.ToArray();
		}
		private byte[] GenerateEncryptionVerifier()
		{
			RNGCryptoServiceProvider rNGCryptoServiceProvider = new RNGCryptoServiceProvider();
			MemoryStream memoryStream = new MemoryStream();
			BinaryWriter binaryWriter = new BinaryWriter(memoryStream);
			short num = 0;
			binaryWriter.Write(16);
			this.salt = rNGCryptoServiceProvider.GenerateBytes(0x10);
			binaryWriter.Write(this.salt);
			byte[] array = rNGCryptoServiceProvider.GenerateBytes(0x10);
			binaryWriter.Write(array);
			this.verifierHashSize = 32;
			binaryWriter.Write(32);
			OpenXmlStandardEncryption openXmlStandardEncryption = new OpenXmlStandardEncryption();
			byte[] key = openXmlStandardEncryption.GenerateEncryptionKey(num);
			byte[] data = new SHA1CryptoServiceProvider().ComputeHash(array);
			data = DataTransformation.CompressAndAppendPadding(data, 32, num);
			byte[] value = openXmlStandardEncryption.AESEncrypt(array, key);
			byte[] value2 = openXmlStandardEncryption.AESEncrypt(data, key);
			memoryStream.Write(value, 0, value.Length);
			memoryStream.Write(value2, 0, value2.Length);
			return memoryStream.ToArray();
		}
		private byte[] GenerateEncryptionInfo(byte[] encryptionHeader, byte[] encryptionVerifier)
		{
			MemoryStream memoryStream = new MemoryStream();
			BinaryWriter binaryWriter = new BinaryWriter(memoryStream);
			binaryWriter.Write((ushort)3);
			binaryWriter.Write((ushort)2);
			this.encryptionFlags = (EncryptionFlags.FlagCryptoAPI | EncryptionFlags.ExternalCryptographicProvider);
			binaryWriter.Write((int)this.encryptionFlags);
			binaryWriter.Write(encryptionHeader);
			binaryWriter.Write(encryptionVerifier);
			return memoryStream.ToArray();
		}
		private void EncryptOpenXml(MemoryStream packageContents, string password, out byte[] eInfo, out byte[] ePackage)
		{
			byte[] encryptionHeader = this.GenerateEncryptionHeader();
			byte[] encryptionVerifier = this.GenerateEncryptionVerifier();
			byte[] array = this.GeneratePasswordHashUsingSHA1(password);
			byte[] key = new SHA().DeriveKey(array);
			byte[] encryptionInfo = this.GenerateEncryptionInfo(encryptionHeader, encryptionVerifier);
			MemoryStream input = PadArray(packageContents);
			OpenXmlStandardEncryptor openXmlStandardEncryptor = new OpenXmlStandardEncryptor();
			openXmlStandardEncryptor.key = key;
			MemoryStream memoryStream4 = new MemoryStream(openXmlStandardEncryptor.Encrypt(input));
			array = this.GeneratePasswordHashUsingSHA1(password);
			SHA sHA = new SHA();
			key = sHA.DeriveKey(array);
			this.CreateVerifier(key);
			eInfo = new byte[encryptionInfo.Length + 4];
			BitConverter.GetBytes(encryptionInfo.Length).CopyTo(eInfo, 0);
			Array.Copy(encryptionInfo, 0, eInfo, 4, encryptionInfo.Length);
			ePackage = new byte[memoryStream4.ToArray().Length];
			Array.Copy(memoryStream4.ToArray(), 0, ePackage, 0, memoryStream4.ToArray().Length);
		}
		private void CreateVerifier(byte[] key)
		{
			MemoryStream memoryStream = null;
			memoryStream = new MemoryStream(DataTransformation.CompressAndAppendPadding(key, this.keySize / 8, 54));
			MemoryStream input = new MemoryStream(key);
			OpenXmlStandardEncryptor openXmlStandardEncryptor = new OpenXmlStandardEncryptor();
			openXmlStandardEncryptor.key = key;
			byte[] array = openXmlStandardEncryptor.Encrypt(input);
			byte[] data = new SHA1CryptoServiceProvider().ComputeHash(memoryStream.ToArray());
			memoryStream = new MemoryStream(DataTransformation.CompressAndAppendPadding(data, this.verifierHashSize, 0));
			openXmlStandardEncryptor = new OpenXmlStandardEncryptor();
			openXmlStandardEncryptor.key = array;
			array = openXmlStandardEncryptor.Encrypt(memoryStream);
			this.encryptedVerifierHash = array;
			input = new MemoryStream(array);
			this.verifierHashSize = input.ToArray().Length;
			MemoryStream memoryStream2 = new MemoryStream();
			memoryStream2.Write(BitConverter.GetBytes(this.saltSize), 0, 4);
			memoryStream2.Write(this.salt, 0, this.salt.Length);
			memoryStream2.Write(this.encryptedVerifierHash, 0, this.encryptedVerifierHash.Length);
			memoryStream2.Write(BitConverter.GetBytes(this.verifierHashSize), 0, 4);
			this.encryptedVerifier = memoryStream2.ToArray();
		}
		private byte[] GeneratePasswordHashUsingSHA1(string password)
		{
			return SHA.HashPassword(this.salt, password);
		}
		private byte[] DecryptInternal(string password, byte[] eInfo, byte[] ePackage)
		{
			OpenXmlStandardEncryption openXmlStandardEncryption = new OpenXmlStandardEncryption();
			byte[] salt = this.GeneratePasswordHashUsingSHA1(password);
			byte[] key = new SHA().DeriveKey(salt);
			OpenXmlStandardDecryptor openXmlStandardDecryptor = new OpenXmlStandardDecryptor();
			openXmlStandardDecryptor.key = key;
			MemoryStream stream = new MemoryStream(openXmlStandardDecryptor.Decrypt(this.encryptedVerifier));
			MemoryStream stream2 = new MemoryStream(openXmlStandardDecryptor.Decrypt(this.encryptedVerifierHash));
			byte[] result = null;
			if (openXmlStandardEncryption.VerifyHash(DataTransformation.Decompress(stream), DataTransformation.Decompress(stream2)))
			{
				result = openXmlStandardDecryptor.Decrypt(ePackage);
			}
			return result;
		}
		public static Stream DecryptOpenXml(Stream stream, string password)
		{
			OpenXmlEncryption openXmlEncryption = new OpenXmlEncryption();
			return openXmlEncryption.DecryptToStream(stream, password);
		}
		public static void EncryptOpenXml(MemoryStream inputStream, Stream outputStream, string password)
		{
			byte[] eInfo;
			byte[] ePackage;
			new OpenXmlEncryption().EncryptOpenXml(inputStream, password, out eInfo, out ePackage);
			using (BinaryWriter binaryWriter = new BinaryWriter(outputStream))
			{
				binaryWriter.Write(eInfo);
				binaryWriter.Write(ePackage);
				binaryWriter.Flush();
			}
		}
		public static bool CheckIfEncrypted(Stream stream)
		{
			return PackageHelper.IsOpenableFile(stream) && !PackageHelper.IsOpenableAsOpcPackage(stream);
		}
	}
}
