/*
 * Decrypts an agile-encrypted package. DecryptAgileOnly parses the XML descriptor in the
 * EncryptionInfo bytes, derives password keys with GenerateAgileEncryptionKey and checks the
 * password verifier. It then recovers the package key, checks an HMAC over the encrypted stream,
 * and decrypts the stream in 4096-byte segments through DecryptProcess. Every AES step goes
 * through DecryptWithSymmetricKeyAlgorithm, and every hash input is built by HashAppend and
 * resized by CorrectHashSize. The instance fields spinCount, blockSize, keyBits and cipherChaining
 * are overwritten from the keyEncryptor attributes, and key derivation and AES setup read them, so
 * those helpers follow whatever the last parse left, or the defaults before any parse.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;
using System.Xml;
using System.Security.Cryptography;
using System.Runtime.Serialization.Json;

namespace RalsaLin.Office.OpenXml.Encryption
{
    /// <summary>
    /// ECMA-376 Part 2  Open Packaging Conventions  22 Aug 2006
    /// 11.2 Encryption
    /// </summary> 
    //  Reference from OFFCRYPTO_XLS(Open Document Type Excel)
    sealed class OpenXmlAgileEncryption
    { 
        /// <summary>
        /// the blocksize and keyBits attribute in the xml
        /// </summary>
        private int blockSize = 16;
        /// <summary>
        /// Key length in bits; shifted right by 3 to give the derived key length in bytes (128
        /// &gt;&gt; 3 = 16) and used as the AES key size.
        /// </summary>
        private int keyBits = 128;
        /// <summary>
        /// Only the string ChainingModeCFB selects CFB in DecryptWithSymmetricKeyAlgorithm; any
        /// other value falls back to CBC.
        /// </summary>
        private string cipherChaining = "ChainingModeCBC";

        /// <summary>
        /// spinCount attribute in the xml
        /// </summary>
        private int spinCount = 50000;
         
        /// <summary>
        /// Encrypted segmentSize = 4096;
        /// </summary>
        const int segmentSize = 4096;

        #region constant
        // DocumentPath : /keyEncryptors/keyEncryptor/encryptedVerifierHashInput
        static byte[] encryptedVerifierHashInputBlockKey = { 0xfe, 0xa7, 0xd2, 0x76, 0x3b, 0x4b, 0x9e, 0x79 };
        // DocumentPath : /keyEncryptors/keyEncryptor/encryptedVerifierHashValue
        static byte[] encryptedVerifierHashValueBlockKey = { 0xd7, 0xaa, 0x0f, 0x6d, 0x30, 0x61, 0x34, 0x4e };
        // DocumentPath : /keyEncryptors/keyEncryptor/encryptedKeyValue
        static byte[] encryptedKeyValueBlockKey = { 0x14, 0x6e, 0x0b, 0xe7, 0xab, 0xac, 0xd0, 0xd6 };
        // DocumentPath : /dataIntegrity/encryptedHmacKey
        static byte[] encryptedDataIntegritySaltBlockKey = { 0x5f, 0xb2, 0xad, 0x01, 0x0c, 0xb9, 0xe1, 0xf6 };
        // DocumentPath : /dataIntegrity/encryptedHmacValue
        static byte[] encryptedDataIntegrityHmacValueBlocKkey = { 0xa0, 0x67, 0x7f, 0x02, 0xb2, 0x2c, 0x84, 0x33 };
        #endregion
        
        /// <summary>
        /// decrypt an agile encrypted package with the given password
        /// </summary>
        /// <param name="password">the password of the file</param>
        /// <param name="eInfo">the EncryptionInfo stream content</param>
        /// <param name="ePackage">the EncryptedPackage stream content</param>
        /// <returns>the decrypted package</returns>
        public byte[] DecryptAgileOnly(string password, byte[] eInfo, byte[] ePackage)
        {
            // Values for the password key encryptor, replaced by the attributes read from the
            // keyEncryptor children below.
            string encryptedKeyValue = "";
            string hashAlgorithm = "SHA1";
            string saltValue = "";
            string encryptedVerifierHashValue = "";
            string encryptedVerifierHashInput = "";

            XmlDocument xmlDoc = new XmlDocument();
            // With no resolver, loading the descriptor cannot fetch external DTDs or entities.
            xmlDoc.XmlResolver = null;
            using (MemoryStream streamInPackageStyleInfo = new MemoryStream(eInfo))
            {
                //EncryptionVersionInfo
                BinaryReader br = new BinaryReader(streamInPackageStyleInfo);
                // The descriptor starts with an 8-byte header, two 16-bit version numbers and a
                // 32-bit reserved field. It is skipped so the XML parser starts at the first XML
                // byte.
                br.ReadUInt16();//VersionMajor
                br.ReadUInt16(); //VersionMinor
                br.ReadUInt32(); //Reserved

                // Load reads from the stream's current position, which is just past the header.
                xmlDoc.Load(streamInPackageStyleInfo);
            }

            XmlNamespaceManager nameSpaceMgr = new XmlNamespaceManager(xmlDoc.NameTable);
            // The descriptor's elements live in this namespace, so every XPath step below must
            // carry the x prefix to match.
            nameSpaceMgr.AddNamespace("x", "http://schemas.microsoft.com/office/2006/encryption");

            // keydata
            XmlNode node = xmlDoc.SelectSingleNode("x:encryption/x:keyData", nameSpaceMgr);
            // keyData describes the package key. Its blockSize becomes the IV length for integrity
            // and segment decryption, its hashSize the HMAC key length, and its salt seeds every
            // IV derived for the package key.
            int keyDataBlockSize = ConvertToInt(node.Attributes["blockSize"]);
            int keyDataHashSize = ConvertToInt(node.Attributes["hashSize"]);
            string keyDataHashAlgorithm = node.Attributes["hashAlgorithm"].Value.ToString();
            string keyDataSaltValue = node.Attributes["saltValue"].Value.ToString();

            // data integrity
            node = xmlDoc.SelectSingleNode("x:encryption/x:dataIntegrity", nameSpaceMgr);
            // Both integrity values are Base64 and are decrypted with the package key, not a
            // password key.
            string encryptedHmacKey = node.Attributes["encryptedHmacKey"].Value.ToString();
            string encryptedHmacValue = node.Attributes["encryptedHmacValue"].Value.ToString();

            // key encryptor
            node = xmlDoc.SelectSingleNode("x:encryption/x:keyEncryptors/x:keyEncryptor", nameSpaceMgr);
            // Each child overwrites the same variables and instance fields, so with several
            // children the last one's attributes are the ones used.
            if (node.HasChildNodes)
            {
                foreach (XmlNode child in node.ChildNodes)
                {
                    spinCount = ConvertToInt(child.Attributes["spinCount"]);
                    blockSize = ConvertToInt(child.Attributes["blockSize"]);
                    keyBits = ConvertToInt(child.Attributes["keyBits"]);
                    cipherChaining = child.Attributes["cipherChaining"].Value.ToString();
                    hashAlgorithm = child.Attributes["hashAlgorithm"].Value.ToString();
                    saltValue = child.Attributes["saltValue"].Value.ToString();
                    encryptedVerifierHashInput = child.Attributes["encryptedVerifierHashInput"].Value.ToString();
                    encryptedVerifierHashValue = child.Attributes["encryptedVerifierHashValue"].Value.ToString();
                    encryptedKeyValue = child.Attributes["encryptedKeyValue"].Value.ToString();
                }
            }

            // The hash named by the password encryptor, for example SHA512, drives password key
            // derivation and the verifier hash.
            using (HashAlgorithm hashAlg = HashAlgorithm.Create(hashAlgorithm))
            {
                byte[] saltBytes = Convert.FromBase64String(saltValue);
                int totalDecryptedBytes = 0;
                // The first 8 bytes of EncryptedPackage hold the plaintext size as an unsigned
                // 64-bit integer. It is cast to int and used at the end to cut the decrypted
                // output to length.
                int ePackageLength = (int)System.BitConverter.ToUInt64(ePackage, 0);
                byte[] keyDataSaltBytes = Convert.FromBase64String(keyDataSaltValue);
                byte[] encryptedHmacValueBytes = Convert.FromBase64String(encryptedVerifierHashInput);

                // Password check, step 1: derive a key from the salt, the UTF-16LE password and
                // the verifier-input block key, then decrypt the verifier input using the password
                // salt as IV.
                byte[] hashedNewBlockValue = GenerateAgileEncryptionKey(hashAlg, saltBytes, Encoding.Unicode.GetBytes(password), encryptedVerifierHashInputBlockKey, keyBits >> 3);
                byte[] decryptedHmacKeyBytes = DecryptWithSymmetricKeyAlgorithm(hashedNewBlockValue, saltBytes, encryptedHmacValueBytes, out totalDecryptedBytes);
                // The decrypted input is resized to the salt length before hashing, so any zero
                // padding beyond that length is dropped.
                byte[] verifierHash = hashAlg.ComputeHash(CorrectHashSize(decryptedHmacKeyBytes, saltBytes.Length, 0x00));

                byte[] encryptedVerifierHashValueBytes = Convert.FromBase64String(encryptedVerifierHashValue);
                // Step 2: a second key, from the same salt and password but a different block key,
                // decrypts the stored verifier hash.
                byte[] hashedVerifierBlockValue = GenerateAgileEncryptionKey(hashAlg, saltBytes, Encoding.Unicode.GetBytes(password), encryptedVerifierHashValueBlockKey, keyBits >> 3);
                byte[] decryptedVerifierHAshValueBytes = DecryptWithSymmetricKeyAlgorithm(hashedVerifierBlockValue, saltBytes, encryptedVerifierHashValueBytes, out totalDecryptedBytes);
                // The decrypted hash is zero-padded to a block multiple (a 20-byte SHA1 hash
                // occupies 32 bytes), so only its prefix is compared. A mismatch means the
                // password is wrong.
                if (!PrefixEquals(verifierHash, decryptedVerifierHAshValueBytes))
                {
                    throw new InvalidOpenXmlEncryptionPasswordException();
                }

                // Step 3: a third derived key decrypts encryptedKeyValue, giving the package key
                // that every later decryption uses.
                byte[] hashedBlockValue = GenerateAgileEncryptionKey(hashAlg, saltBytes, Encoding.Unicode.GetBytes(password), encryptedKeyValueBlockKey, keyBits >> 3);
                byte[] decryptedKeyValue = DecryptWithSymmetricKeyAlgorithm(hashedBlockValue, saltBytes, Convert.FromBase64String(encryptedKeyValue), out totalDecryptedBytes);

                byte[] encryptedHmacKeyBytes = Convert.FromBase64String(encryptedHmacKey);
                byte[] encryptedHmacValueBytes2 = Convert.FromBase64String(encryptedHmacValue);

                // IV for the HMAC key: hash of the keyData salt plus a block key, cut or
                // zero-padded to the keyData block size, e.g. a 64-byte SHA512 hash cut to 16
                // bytes.
                byte[] hashedBufferValue = HashAppend(hashAlg, keyDataSaltBytes, encryptedDataIntegritySaltBlockKey);
                hashedBufferValue = CorrectHashSize(hashedBufferValue, keyDataBlockSize, 0x00);

                byte[] decryptedHmacKey = DecryptWithSymmetricKeyAlgorithm(decryptedKeyValue, hashedBufferValue, encryptedHmacKeyBytes, out totalDecryptedBytes);

                byte[] computedHmac;
                // The HMAC type name is built by prefixing the keyData hash name, so SHA512
                // becomes HMACSHA512.
                using (KeyedHashAlgorithm hmacAlg = KeyedHashAlgorithm.Create("HMAC" + keyDataHashAlgorithm))
                {
                    // The decrypted key is zero-padded to a block multiple; resizing it to
                    // hashSize keeps only the real key bytes.
                    hmacAlg.Key = CorrectHashSize(decryptedHmacKey, (int)keyDataHashSize, 0x00);
                    // The HMAC covers the whole EncryptedPackage buffer, including its 8-byte size
                    // prefix, and is computed before any segment is decrypted.
                    computedHmac = hmacAlg.ComputeHash(ePackage);
                }

                // The expected HMAC is decrypted the same way as the HMAC key, but with its own
                // block key for the IV.
                byte[] hmacValueBytes = HashAppend(hashAlg, keyDataSaltBytes, encryptedDataIntegrityHmacValueBlocKkey);
                hmacValueBytes = CorrectHashSize(hmacValueBytes, keyDataBlockSize, 0x00);
                byte[] decryptedHmacValue = DecryptWithSymmetricKeyAlgorithm(decryptedKeyValue, hmacValueBytes, encryptedHmacValueBytes2, out totalDecryptedBytes);
                // If the computed HMAC and the prefix of the decrypted one differ, the package is
                // rejected before any plaintext is produced.
                if (!PrefixEquals(computedHmac, decryptedHmacValue))
                {
                    throw new OpenXmlEncryptException("Encrypted package data integrity check failed");
                }

                // Sized to the whole encrypted buffer. Only length minus 8 bytes get written, so
                // the last 8 positions stay zero until the final copy cuts them off.
                byte[] decryptPackage = new byte[ePackage.Length];
                using (HashAlgorithm hashAlg2 = HashAlgorithm.Create(keyDataHashAlgorithm))
                {
                    // Segment i reads ciphertext from 8 + i*4096 and writes plaintext at i*4096.
                    // For a 10000-byte buffer that means segments 0, 1 and 2; the last takes the
                    // 1792 bytes from 8200 to 9991 into position 8192.
                    for (int iSegment = 0; iSegment * segmentSize < ePackage.Length; iSegment++)
                    {
                        if (iSegment == 0)
                        {
                            DecryptProcess(ePackage, decryptPackage, 8, iSegment * segmentSize, hashAlg2, keyDataSaltBytes, keyDataBlockSize, decryptedKeyValue, iSegment);
                        }
                        else
                        {
                            DecryptProcess(ePackage, decryptPackage, iSegment * segmentSize + 8, iSegment * segmentSize, hashAlg2, keyDataSaltBytes, keyDataBlockSize, decryptedKeyValue, iSegment);
                        }
                    }
                }

                // Copying only the declared size drops block padding and the unused tail; a
                // declared 9990 bytes keeps positions 0 to 9989.
                byte[] decryptOfficeFile = new byte[ePackageLength];
                Buffer.BlockCopy(decryptPackage, 0, decryptOfficeFile, 0, ePackageLength);

                return decryptOfficeFile;
            }
        }


        /// <summary>
        /// Parses an integer attribute with invariant culture. A missing attribute or non-numeric
        /// text throws rather than yielding a default.
        /// </summary>
        private static int ConvertToInt(XmlAttribute xmlAttribute)
        {
            return Convert.ToInt32(xmlAttribute.Value, System.Globalization.CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Compares expected against the first expected.Length bytes of actual, because decrypted
        /// values carry trailing padding. XOR differences are ORed together, so every byte is
        /// examined whether or not an earlier one differs, and any set bit means a mismatch.
        /// </summary>
        private static bool PrefixEquals(byte[] expected, byte[] actual)
        {
            if (actual.Length < expected.Length)
                return false;
            int diff = 0;
            for (int i = 0; i < expected.Length; i++)
            {
                diff |= expected[i] ^ actual[i];
            }
            return diff == 0;
        }
         
        /// <summary>
        /// decrypt process
        /// </summary>
        /// <param name="src"></param>
        /// <param name="dst"></param>
        /// <param name="srcOffset"></param>
        /// <param name="dstOffset"></param>
        /// <param name="hashAlg"></param>
        /// <param name="keyDataSaltBytes"></param>
        /// <param name="kdBlockSize"></param>
        /// <param name="decryptedKeyValue"></param>
        /// <param name="chunk"></param>
        public void DecryptProcess(byte[] src, byte[] dst, int srcOffset, int dstOffset, HashAlgorithm hashAlg, byte[] keyDataSaltBytes, int kdBlockSize, byte[] decryptedKeyValue, int chunk)
        {
            int totalBytes = 0;
            // Per-segment IV: hash of the keyData salt plus the segment index as 4 bytes in
            // platform byte order. It is resized to the block size and padded with 0x36, not the
            // 0x00 used for the integrity IVs.
            byte[] hashedBufferValue = HashAppend(hashAlg, keyDataSaltBytes, BitConverter.GetBytes(chunk));
            hashedBufferValue = CorrectHashSize(hashedBufferValue, kdBlockSize, 0x36);

            int decryptSize;
            // Segments are 4096 bytes except the last, which takes whatever remains after
            // srcOffset.
            if (src.Length - srcOffset < segmentSize)
                decryptSize = src.Length - srcOffset;
            else
                decryptSize = segmentSize;

            // The slice is decrypted on its own with the package key and its own IV. Exactly
            // decryptSize bytes are written back, since the decrypted buffer is as long as its
            // input.
            byte[] buf = new byte[decryptSize];
            Buffer.BlockCopy(src, srcOffset, buf, 0, decryptSize);
            Buffer.BlockCopy(DecryptWithSymmetricKeyAlgorithm(decryptedKeyValue, hashedBufferValue, buf, out totalBytes), 0, dst, dstOffset, decryptSize);
        }

        /// <summary>
        /// used to caculate the hash value use the salt and the password
        /// </summary>
        /// <param name="hashAlg"></param>
        /// <param name="salt"></param>
        /// <param name="password"></param>
        /// <param name="blockKey"></param>
        /// <param name="hashSize"></param>
        /// <returns></returns>
        public byte[] GenerateAgileEncryptionKey(HashAlgorithm hashAlg, byte[] salt, byte[] password, byte[] blockKey, int hashSize)
        {
            // Starts from hash(salt + password), then rehashes spinCount times, each time
            // prefixing the 4-byte iteration counter; the default gives 50000 rounds.
            byte[] intermediateHash = HashAppend(hashAlg, salt, password);
            for (int i = 0; i < spinCount; i++)
            {
                intermediateHash = HashAppend(hashAlg, BitConverter.GetBytes(i), intermediateHash);
            }
            // The block key makes each purpose (verifier input, verifier hash, key value) yield a
            // different key from the same password and salt.
            intermediateHash = HashAppend(hashAlg, intermediateHash, blockKey);
            // Resized to the key length in bytes: a 20-byte SHA1 result is cut to 16 for 128-bit
            // keys, or padded with twelve 0x36 bytes for 256-bit keys.
            intermediateHash = CorrectHashSize(intermediateHash, hashSize, 0x36);

            return intermediateHash;
        }

        /// <summary>
        /// size the hash value， extend or chop it
        /// </summary>
        /// <param name="hashBuf"></param>
        /// <param name="size"></param>
        /// <param name="padding"></param>
        /// <returns></returns>
        public static byte[] CorrectHashSize(byte[] hashBuf, int size, byte padding)
        {
            // A new array is returned when the size changes. When it already matches, the input
            // array itself is returned, so the result can alias it.
            if (hashBuf.Length < size)//extend
            {
                byte[] buffer = new byte[size - hashBuf.Length];
                byte[] newHashBuffer;
                for (int i = 0; i < size - hashBuf.Length; i++) //Fill the extension with the padding byte.
                {
                    buffer[i] = padding;
                }
                newHashBuffer = new byte[hashBuf.Length + buffer.Length];
                Buffer.BlockCopy(hashBuf, 0, newHashBuffer, 0, hashBuf.Length);
                Buffer.BlockCopy(buffer, 0, newHashBuffer, hashBuf.Length, buffer.Length);

                return newHashBuffer;
            }
            else if (hashBuf.Length > size)//Chop
            {
                // Chop keeps the leading size bytes, e.g. the first 16 of a 64-byte hash.
                byte[] buffer = new byte[size];
                Array.Copy(hashBuf, buffer, size);

                return buffer;
            }

            return hashBuf;
        }

        /// <summary>
        /// hash generate by the buffer + block
        /// </summary>
        /// <param name="alg"></param>
        /// <param name="hashBuf"></param>
        /// <param name="block"></param>
        /// <returns></returns>
        public static byte[] HashAppend(HashAlgorithm alg, byte[] hashBuf, byte[] block)
        {
            // Hashes hashBuf followed by block in one call. The order matters: the spin loop puts
            // the counter first, and the final step puts the block key last.
            byte[] totalHashBuff = new byte[hashBuf.Length + block.Length];

            Buffer.BlockCopy(hashBuf, 0, totalHashBuff, 0, hashBuf.Length);
            Buffer.BlockCopy(block, 0, totalHashBuff, hashBuf.Length, block.Length);
            
            return alg.ComputeHash(totalHashBuff);
        }

        /// <summary>
        /// Create a decrypttor and decry the data
        /// </summary>
        /// <param name="keyBytes"></param>
        /// <param name="ivBytes"></param>
        /// <param name="sourceBytes"></param>
        /// <param name="decryptedByteCount"></param>
        /// <returns></returns>
        public byte[] DecryptWithSymmetricKeyAlgorithm(byte[] keyBytes, byte[] ivBytes, byte[] sourceBytes, out int decryptedByteCount)
        {
            byte[] decryptedBytes;
            ICryptoTransform desDecrypt;
            // The AES object is configured from the instance fields, so block size, key size and
            // mode follow the most recently parsed keyEncryptor.
            using (Aes aesDefault = Aes.Create())
            {
                // blockSize is stored in bytes; shifting left by 3 converts it to bits, 16 << 3 =
                // 128.
                aesDefault.BlockSize = blockSize << 3;    //128
                aesDefault.KeySize = keyBits;      //128
                // Zeros padding strips nothing on decryption, so the buffer below can be filled to
                // the full input length.
                aesDefault.Padding = PaddingMode.Zeros;
                switch (cipherChaining)
                {
                    case "ChainingModeCFB":
                        aesDefault.Mode = CipherMode.CFB;
                        break;
                    default:
                        aesDefault.Mode = CipherMode.CBC;
                        break;
                }
                aesDefault.Padding = PaddingMode.Zeros;
                desDecrypt = aesDefault.CreateDecryptor(keyBytes, ivBytes);
            }
             
            using (MemoryStream cipherTextStream = new MemoryStream(sourceBytes, 0, sourceBytes.Length))
            {
                using (CryptoStream decStream = new CryptoStream(cipherTextStream, desDecrypt, CryptoStreamMode.Read))
                {
                    decryptedBytes = new byte[sourceBytes.Length];
                    int readTotal = 0;
                    int readCount;
                    // A CryptoStream read can return fewer bytes than requested, so reading loops
                    // until the buffer is full or the stream ends.
                    while (readTotal < decryptedBytes.Length && (readCount = decStream.Read(decryptedBytes, readTotal, decryptedBytes.Length - readTotal)) > 0)
                    {
                        readTotal += readCount;
                    }
                }                  
            }

            // The reported count is the buffer length, which equals the input length, not the
            // number of bytes actually read.
            decryptedByteCount = decryptedBytes.Length;

            return decryptedBytes;
        }
    }

}
