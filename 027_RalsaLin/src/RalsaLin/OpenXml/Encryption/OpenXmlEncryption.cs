// Used by DocxLoadOptions, DocxSaveOptions, XmlLoadOptions and XmlSaveOptions: a password-protected
// Open XML package is an OLE compound file holding an EncryptionInfo stream and the
// EncryptedPackage. The compound file is read and written with the OpenMcdf package; agile
// encryption is read with OpenXmlAgileEncryption, standard encryption (AES-128, SHA-1) is read and
// written here.
namespace RalsaLin.OpenXml.Encryption
{
    using System;
    using System.IO;
    using System.Security.Cryptography;
    using System.Text;
    using OpenMcdf;

    internal static class OpenXmlEncryption
    {
        private const string EncryptionInfoStreamName = "EncryptionInfo";
        private const string EncryptedPackageStreamName = "EncryptedPackage";
        private const int SpinCount = 50000;
        private const int KeyBytes = 16;
        private const uint AlgIdAes128 = 0x660E;
        private const uint AlgIdSha1 = 0x8004;
        private const uint ProviderTypeAes = 0x18;
        private const uint FlagsCryptoApiAes = 0x24;
        private const string ProviderName = "Microsoft Enhanced RSA and AES Cryptographic Provider";

        private static readonly byte[] CompoundFileSignature = { 0xD0, 0xCF, 0x11, 0xE0, 0xA1, 0xB1, 0x1A, 0xE1 };

        /// <summary>
        /// The decrypted package of an encrypted Open XML file, or null when the stream holds no
        /// encrypted package. With no password the encrypted package is returned as it is read.
        /// </summary>
        public static Stream DecryptOpenXml(Stream stream, string password)
        {
            byte[] encryptionInfo, encryptedPackage;
            if (!TryReadEncryptedContainer(stream, out encryptionInfo, out encryptedPackage))
                return null;

            if (password == null)
                return new MemoryStream(encryptedPackage, false);

            return new MemoryStream(Decrypt(password, encryptionInfo, encryptedPackage), false);
        }

        /// <summary>
        /// A stream of a valid format is returned as it is; an encrypted package is decrypted with the
        /// password (none, or a wrong one, throws) and must then be of a valid format.
        /// </summary>
        public static Stream CheckAndDecryptOpenXml(Stream stream, string password, Func<Stream, bool> isValidFormat)
        {
            long position = stream.Position;
            bool valid = isValidFormat(stream);
            stream.Position = position;
            if (valid)
                return stream;

            byte[] encryptionInfo, encryptedPackage;
            if (!TryReadEncryptedContainer(stream, out encryptionInfo, out encryptedPackage))
            {
                stream.Position = position;
                return stream;
            }

            if (string.IsNullOrEmpty(password))
                throw new EncryptedOpenXmlPackageException();

            var decrypted = new MemoryStream(Decrypt(password, encryptionInfo, encryptedPackage), false);
            if (!isValidFormat(decrypted))
                throw new OpenXmlEncryptException("The password is not valid.");
            decrypted.Position = 0;
            return decrypted;
        }

        /// <summary>Writes the package, from its first byte, encrypted with the password (standard encryption).</summary>
        public static void EncryptOpenXml(MemoryStream inputStream, Stream outputStream, string password)
        {
            if (password == null)
                throw new ArgumentNullException("password");

            byte[] package = inputStream.ToArray();
            byte[] salt = RandomBytes(16);
            byte[] key = DeriveStandardKey(password, salt);

            byte[] verifier = RandomBytes(16);
            byte[] verifierHash = new byte[32];
            using (var sha1 = SHA1.Create())
                Buffer.BlockCopy(sha1.ComputeHash(verifier), 0, verifierHash, 0, 20);

            byte[] encryptionInfo;
            using (var info = new MemoryStream())
            using (var writer = new BinaryWriter(info))
            {
                byte[] cspName = Encoding.Unicode.GetBytes(ProviderName + "\0");
                writer.Write((ushort)4);
                writer.Write((ushort)2);
                writer.Write(FlagsCryptoApiAes);
                writer.Write((uint)(32 + cspName.Length));
                writer.Write(FlagsCryptoApiAes);
                writer.Write(0u);
                writer.Write(AlgIdAes128);
                writer.Write(AlgIdSha1);
                writer.Write((uint)(KeyBytes * 8));
                writer.Write(ProviderTypeAes);
                writer.Write(0u);
                writer.Write(0u);
                writer.Write(cspName);
                writer.Write(16u);
                writer.Write(salt);
                writer.Write(AesEcb(key, verifier, true));
                writer.Write(20u);
                writer.Write(AesEcb(key, verifierHash, true));
                writer.Flush();
                encryptionInfo = info.ToArray();
            }

            byte[] padded = new byte[(package.Length + 15) / 16 * 16];
            Buffer.BlockCopy(package, 0, padded, 0, package.Length);
            byte[] encrypted = AesEcb(key, padded, true);
            byte[] encryptedPackage = new byte[8 + encrypted.Length];
            Buffer.BlockCopy(BitConverter.GetBytes((ulong)package.Length), 0, encryptedPackage, 0, 8);
            Buffer.BlockCopy(encrypted, 0, encryptedPackage, 8, encrypted.Length);

            using (var container = new MemoryStream())
            {
                using (RootStorage root = RootStorage.Create(container, OpenMcdf.Version.V3, StorageModeFlags.LeaveOpen))
                {
                    using (CfbStream infoStream = root.CreateStream(EncryptionInfoStreamName))
                        infoStream.Write(encryptionInfo, 0, encryptionInfo.Length);
                    using (CfbStream packageStream = root.CreateStream(EncryptedPackageStreamName))
                        packageStream.Write(encryptedPackage, 0, encryptedPackage.Length);
                }
                container.Position = 0;
                container.CopyTo(outputStream);
            }
        }

        private static bool TryReadEncryptedContainer(Stream stream, out byte[] encryptionInfo, out byte[] encryptedPackage)
        {
            encryptionInfo = encryptedPackage = null;
            long position = stream.Position;
            byte[] head = new byte[CompoundFileSignature.Length];
            int read = stream.Read(head, 0, head.Length);
            stream.Position = position;
            for (int i = 0; i < CompoundFileSignature.Length; i++)
                if (read != head.Length || head[i] != CompoundFileSignature[i])
                    return false;

            using (RootStorage root = RootStorage.Open(stream, StorageModeFlags.LeaveOpen))
            {
                CfbStream info, package;
                if (!root.TryOpenStream(EncryptionInfoStreamName, out info) || !root.TryOpenStream(EncryptedPackageStreamName, out package))
                    return false;
                encryptionInfo = ReadAll(info);
                encryptedPackage = ReadAll(package);
            }
            stream.Position = position;
            return true;
        }

        private static byte[] Decrypt(string password, byte[] encryptionInfo, byte[] encryptedPackage)
        {
            ushort major = BitConverter.ToUInt16(encryptionInfo, 0);
            ushort minor = BitConverter.ToUInt16(encryptionInfo, 2);
            if (major == 4 && minor == 4)
                return new OpenXmlAgileEncryption().DecryptAgileOnly(password, encryptionInfo, encryptedPackage);
            if (minor != 2 || (major != 2 && major != 3 && major != 4))
                throw new OpenXmlEncryptException("The encryption of the file is not supported.");

            // Standard encryption: the header, then the verifier.
            int headerSize = (int)BitConverter.ToUInt32(encryptionInfo, 8);
            int header = 12;
            uint algId = BitConverter.ToUInt32(encryptionInfo, header + 8);
            int keySize = (int)BitConverter.ToUInt32(encryptionInfo, header + 16) / 8;
            if (algId != 0x660E && algId != 0x660F && algId != 0x6610)
                throw new OpenXmlEncryptException("The encryption of the file is not supported.");

            int verifier = header + headerSize;
            int saltSize = (int)BitConverter.ToUInt32(encryptionInfo, verifier);
            byte[] salt = Slice(encryptionInfo, verifier + 4, saltSize);
            byte[] encryptedVerifier = Slice(encryptionInfo, verifier + 4 + saltSize, 16);
            int verifierHashSize = (int)BitConverter.ToUInt32(encryptionInfo, verifier + 20 + saltSize);
            byte[] encryptedVerifierHash = Slice(encryptionInfo, verifier + 24 + saltSize, 32);

            byte[] key = DeriveStandardKey(password, salt, keySize);
            byte[] decryptedVerifier = AesEcb(key, encryptedVerifier, false);
            byte[] decryptedHash = AesEcb(key, encryptedVerifierHash, false);
            using (var sha1 = SHA1.Create())
            {
                byte[] hash = sha1.ComputeHash(decryptedVerifier);
                for (int i = 0; i < verifierHashSize && i < hash.Length; i++)
                    if (hash[i] != decryptedHash[i])
                        throw new OpenXmlEncryptException("The password is not valid.");
            }

            long size = (long)BitConverter.ToUInt64(encryptedPackage, 0);
            int length = (encryptedPackage.Length - 8) / 16 * 16;
            byte[] decrypted = AesEcb(key, Slice(encryptedPackage, 8, length), false);
            if (size < 0 || size > decrypted.Length)
                throw new OpenXmlEncryptException("The encrypted package is damaged.");
            return Slice(decrypted, 0, (int)size);
        }

        /// <summary>The key of standard encryption ([MS-OFFCRYPTO] 2.3.4.7): the salted, spun SHA-1 hash of the password, widened.</summary>
        private static byte[] DeriveStandardKey(string password, byte[] salt, int keySize = KeyBytes)
        {
            using (var sha1 = SHA1.Create())
            {
                byte[] hash = sha1.ComputeHash(Concat(salt, Encoding.Unicode.GetBytes(password)));
                for (int i = 0; i < SpinCount; i++)
                    hash = sha1.ComputeHash(Concat(BitConverter.GetBytes(i), hash));
                hash = sha1.ComputeHash(Concat(hash, BitConverter.GetBytes(0)));

                byte[] buffer1 = new byte[64], buffer2 = new byte[64];
                for (int i = 0; i < 64; i++)
                {
                    buffer1[i] = (byte)(0x36 ^ (i < hash.Length ? hash[i] : 0));
                    buffer2[i] = (byte)(0x5C ^ (i < hash.Length ? hash[i] : 0));
                }
                byte[] derived = Concat(sha1.ComputeHash(buffer1), sha1.ComputeHash(buffer2));
                return Slice(derived, 0, keySize);
            }
        }

        private static byte[] AesEcb(byte[] key, byte[] data, bool encrypt)
        {
            using (var aes = Aes.Create())
            {
                aes.Mode = CipherMode.ECB;
                aes.Padding = PaddingMode.None;
                aes.Key = key;
                using (ICryptoTransform transform = encrypt ? aes.CreateEncryptor() : aes.CreateDecryptor())
                    return transform.TransformFinalBlock(data, 0, data.Length);
            }
        }

        private static byte[] RandomBytes(int count)
        {
            byte[] bytes = new byte[count];
            using (var random = RandomNumberGenerator.Create())
                random.GetBytes(bytes);
            return bytes;
        }

        private static byte[] ReadAll(Stream stream)
        {
            using (stream)
            using (var memory = new MemoryStream())
            {
                stream.CopyTo(memory);
                return memory.ToArray();
            }
        }

        private static byte[] Concat(byte[] first, byte[] second)
        {
            byte[] result = new byte[first.Length + second.Length];
            Buffer.BlockCopy(first, 0, result, 0, first.Length);
            Buffer.BlockCopy(second, 0, result, first.Length, second.Length);
            return result;
        }

        private static byte[] Slice(byte[] source, int offset, int count)
        {
            byte[] result = new byte[count];
            Buffer.BlockCopy(source, offset, result, 0, count);
            return result;
        }
    }
}
