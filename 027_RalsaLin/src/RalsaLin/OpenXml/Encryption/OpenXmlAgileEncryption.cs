namespace RalsaLin.OpenXml.Encryption
{
    using System;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Security.Cryptography;
    using System.Text;
    using System.Xml;

    /// <summary>
    /// A class that allows to encrypt more than one stream in a single operation.
    /// </summary>
    internal sealed class OpenXmlAgileEncryption
    {
        /// <summary>
        /// The number of bytes in a block for encrypting data.
        /// </summary>
        private int blockSize = 16;

        /// <summary>
        /// The number of bits in the encryption key that is used to encrypt data.
        /// </summary>
        private int keyBits = 128;

        /// <summary>
        /// The chaining operation that applies an Exclusive OR operation to the encrypted data.
        /// </summary>
        private string cipherChaining = "ChainingModeCBC";

        /// <summary>
        /// The number of times the hashing function shall be iteratively run on the key value. 
        /// </summary>
        private int spinCount = 50000;
        
        /// <summary>
        /// Block key for the verifier hash input.
        /// </summary>
        private static byte[] encryptedVerifierHashInputBlockKey = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        /// <summary>
        /// Block key for the verifier hash value.
        /// </summary>
        private static byte[] encryptedVerifierHashValueBlockKey = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        /// <summary>
        /// Block key for the key value.
        /// </summary>
        private static byte[] encryptedKeyValueBlockKey = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        /// <summary>
        /// Block key for the data integrity salt.
        /// </summary>
        private static byte[] encryptedDataIntegritySaltBlockKey = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        /// <summary>
        /// Block key for the data integrity hmac value.
        /// </summary>
        private static byte[] encryptedDataIntegrityHmacValueBlocKkey = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        /// <summary>
        /// The package segment size.
        /// </summary>
        private const int segmentSize = 4096;

        /// <summary>
        /// Performs a decryption process over the input package.
        /// </summary>
        /// <param name="password">The password to decrypt the document.</param>
        /// <param name="eInfo">Encrypted information.</param>
        /// <param name="ePackage">Encrypted document.</param>
        /// <returns>The decrypted document.</returns>
        public byte[] DecryptAgileOnly(string password, byte[] eInfo, byte[] ePackage)
        {
            string encryptedKeyValue = string.Empty;

            // default values
            string keyEncryptorHashAlgorithm = "SHA1";
            string keyEncryptorSaltValue = string.Empty;
            string encryptedVerifierHashValue = string.Empty;
            string encryptedVerifierHashInput = string.Empty;

            XmlDocument encryptionInfoXmllDoc = new XmlDocument();
            encryptionInfoXmllDoc.XmlResolver = null;

            // Get the xml section from information from the encryption document.
            using (MemoryStream encryptionInfoStream = new MemoryStream(eInfo))
            {
                // Read EncryptionVersionInfo
                BinaryReader reader = new BinaryReader(encryptionInfoStream);
                reader.ReadUInt16();
                reader.ReadUInt16();
                reader.ReadUInt32();

                encryptionInfoXmllDoc.Load(encryptionInfoStream);
            }

            // Process the encryption information to get element information
            XmlNamespaceManager xmlNamespace = new XmlNamespaceManager(encryptionInfoXmllDoc.NameTable);

            xmlNamespace.AddNamespace("x", "http://schemas.microsoft.com/office/2006/encryption");

            // Gets agile encryption key data.
            // Represents the encryption parameters for the encrypted package stream.
            XmlNode node = encryptionInfoXmllDoc.SelectSingleNode("x:encryption/x:keyData", xmlNamespace);
            int keyDataBlockSize = ConvertToInt(node.Attributes["blockSize"]);
            int hashSize = ConvertToInt(node.Attributes["hashSize"]);
            string hashAlgo = node.Attributes["hashAlgorithm"].Value.ToString();
            string keyDataSaltValue = node.Attributes["saltValue"].Value.ToString();

            // Gets agile encryption data integrity.
            // Represents the encryption parameters for the encrypted package.
            node = encryptionInfoXmllDoc.SelectSingleNode("x:encryption/x:dataIntegrity", xmlNamespace);
            string encryptedHmacKey = node.Attributes["encryptedHmacKey"].Value.ToString();
            string encryptedHmacValue = node.Attributes["encryptedHmacValue"].Value.ToString();

            // Gets the agile encryption password key.
            // Represents the encryption parameters for encrypting the verifierHashInput, 
            // verifierHashValue and encryptedKeyValue elements.
            node = encryptionInfoXmllDoc.SelectSingleNode("x:encryption/x:keyEncryptors/x:keyEncryptor", xmlNamespace);
            
            if (node.HasChildNodes)
            {
                // Gets Values.
                foreach (XmlNode child in node.ChildNodes)
                {
                    spinCount = ConvertToInt(child.Attributes["spinCount"]);
                    blockSize = ConvertToInt(child.Attributes["blockSize"]);
                    keyBits = ConvertToInt(child.Attributes["keyBits"]);
                    cipherChaining = child.Attributes["cipherChaining"].Value.ToString();
                    keyEncryptorHashAlgorithm = child.Attributes["hashAlgorithm"].Value.ToString();
                    keyEncryptorSaltValue = child.Attributes["saltValue"].Value.ToString();
                    encryptedVerifierHashInput = child.Attributes["encryptedVerifierHashInput"].Value.ToString();
                    encryptedVerifierHashValue = child.Attributes["encryptedVerifierHashValue"].Value.ToString();
                    encryptedKeyValue = child.Attributes["encryptedKeyValue"].Value.ToString();
                }
            }

            // Start Decryption
            // Generate an UTF16 password (little-endian) with no BOM from the password provided.
            using (HashAlgorithm hashAlg = HashAlgorithm.Create(keyEncryptorHashAlgorithm))
            {
                byte[] saltValue = Convert.FromBase64String(keyEncryptorSaltValue);
                int hashBufCorrectLength = 0;
                int pkgSize = (int)BitConverter.ToUInt64(ePackage, 0);
                byte[] saltData = Convert.FromBase64String(keyDataSaltValue);
                byte[] encryptedVerifierHashInputData = Convert.FromBase64String(encryptedVerifierHashInput);

                // Generate encryption key for the encrypted verifierHashInput value.
                // The decryption key will be then used to decrypt and get the VerifierHashInput element.
                byte[] key1 = this.GenerateAgileEncryptionKey(
                    hashAlg, saltValue, Encoding.Unicode.GetBytes(password), encryptedVerifierHashInputBlockKey, keyBits >> 3);

                byte[] verifierHashInput = this.DecryptWithSymmetricKeyAlgorithm(key1, saltValue, encryptedVerifierHashInputData, out hashBufCorrectLength);

                // Hash the decrypted verifier hash input value.
                byte[] verifierHash = hashAlg.ComputeHash(verifierHashInput);

                byte[] encryptedVerifierHashValueData = Convert.FromBase64String(encryptedVerifierHashValue);

                // Generate encryption key for the encrypted verifierHashValue
                // The decryption key will be then used to decrypt and get the VerifierHasValue element.
                byte[] key2 = this.GenerateAgileEncryptionKey(
                    hashAlg, saltValue, Encoding.Unicode.GetBytes(password), encryptedVerifierHashValueBlockKey, keyBits >> 3);

                // Decrypt the verifier hash value.
                byte[] verifierHashValue = this.DecryptWithSymmetricKeyAlgorithm(key2, saltValue, encryptedVerifierHashValueData, out hashBufCorrectLength);
                if (!verifierHash.SequenceEqual(verifierHashValue.Take(verifierHash.Length)))
                {
                    throw new InvalidOpenXmlEncryptionPasswordException();
                }
                
                byte[] key3 = this.GenerateAgileEncryptionKey(
                    hashAlg, saltValue, Encoding.Unicode.GetBytes(password), encryptedKeyValueBlockKey, keyBits >> 3);

                // Decrypt the encrypted key value.
                byte[] decryptedKeyValue = this.DecryptWithSymmetricKeyAlgorithm(key3, saltValue, Convert.FromBase64String(encryptedKeyValue), out hashBufCorrectLength);

                // Find actual data.
                // Using the decryption key derive a key to encrypt the KeyData salt.
                byte[] saltDecrypt = Convert.FromBase64String(encryptedHmacKey);

                // Don't know which variant saltDecrypt is based upon so get a salt IV. 
                byte[] iv = HashAppend(hashAlg, saltData, encryptedDataIntegritySaltBlockKey);
                iv = CorrectHashSize(iv, keyDataBlockSize, 0);

                byte[] hmacKey = this.DecryptWithSymmetricKeyAlgorithm(decryptedKeyValue, iv, saltDecrypt, out hashBufCorrectLength);

                // Create HmackKey using HashKeyed used which is set from the DataIntegrity section.
                byte[] computedHmac;
                using (KeyedHashAlgorithm hmac = KeyedHashAlgorithm.Create("HMAC" + hashAlgo))
                {
                    // Copy to the hmac key.
                    hmac.Key = CorrectHashSize(hmacKey, hashSize, 0);

                    // Update keyed has object for the encrypted datga.
                    // This is because HMAC is computed over encrypted data in MS offices structured opc files.
                    computedHmac = hmac.ComputeHash(ePackage);
                }

                // Find actual data
                // Using the decryption key derive a key to encrypt the encryptedHmacValue of the dataIntegrity section.
                byte[] hmacValueDecrypt = Convert.FromBase64String(encryptedHmacValue);

                // Don't know which variant hmacDecrypt is baed upon so get a salt IV
                iv = HashAppend(hashAlg, saltData, encryptedDataIntegrityHmacValueBlocKkey);
                iv = CorrectHashSize(iv, keyDataBlockSize, 0);

                // Decrypt the hmac from the encrypted data.
                byte[] hmacValue = this.DecryptWithSymmetricKeyAlgorithm(decryptedKeyValue, iv, hmacValueDecrypt, out hashBufCorrectLength);
                if (!computedHmac.SequenceEqual(hmacValue.Take(computedHmac.Length)))
                {
                    throw new OpenXmlEncryptException("Encrypted package data integrity check failed");
                }

                // Create the decrypted document.
                byte[] dataValueDecrypt = new byte[ePackage.Length];
                using(HashAlgorithm hash = HashAlgorithm.Create(hashAlgo))
                {
                    // Decrypt package
                    for (int i = 0; i * segmentSize < ePackage.Length; i++)
                    {
                        if (i == 0)
                        {
                            // The first 8 bytes hold the package size and are skipped.
                            this.DecryptProcess(ePackage, dataValueDecrypt, 8, i * segmentSize, hash, saltData, keyDataBlockSize, decryptedKeyValue, i);
                        }
                        else
                        {
                            // Decrypt the encrypted package in the packageSize and packageOffset.
                            this.DecryptProcess(ePackage, dataValueDecrypt, i * segmentSize + 8, i * segmentSize,  hash, saltData,  keyDataBlockSize, decryptedKeyValue, i);
                        }
                    }
                }

                // Copy only the size of the original decrypted file (removing the padded zeros)
                var src = new byte[pkgSize];
                Buffer.BlockCopy(dataValueDecrypt, 0, src, 0, pkgSize);

                return src;
            }
        }

        /// <summary>
        /// Converts the string value to an integer value.
        /// </summary>
        /// <param name="xmlAttribute">The string value to convert.</param>
        /// <returns>An integer representing the converted.</returns>
        private static int ConvertToInt(XmlAttribute xmlAttribute)
        {
            return Convert.ToInt32(xmlAttribute.Value, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Decrypts segment over the encrypted data.
        /// </summary>
        /// <param name="src">The encrypted package.</param>
        /// <param name="dst">Array used to copy and transform.</param>
        /// <param name="srcOffset">The offset for copying on the source array.</param>
        /// <param name="dstOffset">The offset for storing on the destination array.</param>
        /// <param name="hashAlg">Hash algorithm.</param>
        /// <param name="keyDataSaltBytes">Salt bytes obtained on the encryption information element.</param>
        /// <param name="kdBlockSize">The input block size obtained on the encryption information element.</param>
        /// <param name="decryptedKeyValue">The key encryption stream obtained on encryption information element.</param>
        /// <param name="chunk">Index base chunk.</param>
        public void DecryptProcess(byte[] src, byte[] dst, int srcOffset, int dstOffset, HashAlgorithm hashAlg, byte[] keyDataSaltBytes, int kdBlockSize, byte[] decryptedKeyValue, int chunk)
        {
            int hashBufCorrectLength;
            byte[] iv;
            int curSize;
            byte[] packageDataSegment;
            
            // Generate the block keys
            byte[] chunkNo = BitConverter.GetBytes(chunk);
            
            // Hash the salt with the block key.
            iv = HashAppend(hashAlg, keyDataSaltBytes, chunkNo);
            iv = CorrectHashSize(iv, kdBlockSize, 0x36);

            // Get the size of the segment to decrypt.
            if ((src.Length - srcOffset) < segmentSize)
            {
                curSize = src.Length - srcOffset;
            }
            else
            {
                curSize = segmentSize;
            }
            
            packageDataSegment = new byte[curSize];
            
            Buffer.BlockCopy(src, srcOffset, packageDataSegment, 0, curSize);
            Buffer.BlockCopy(this.DecryptWithSymmetricKeyAlgorithm(decryptedKeyValue, iv, packageDataSegment, out hashBufCorrectLength), 0, dst, dstOffset, curSize); 
        }

        /// <summary>
        /// Generate the encryption key using the password provided, passwordHash alg, and other params.
        /// </summary>
        /// <param name="hashAlg">Hash algorithm.</param>
        /// <param name="salt">The salt used to generate the hash.</param>
        /// <param name="password">The password used to decrypt the document.</param>
        /// <param name="blockKey">The block key.</param>
        /// <param name="hashSize">The hash size.</param>
        /// <returns>Key encryption stream.</returns>
        public byte[] GenerateAgileEncryptionKey(HashAlgorithm hashAlg, byte[] salt, byte[] password, byte[] blockKey, int hashSize)
        {
            // Updated for spinCount
            byte[] hashBuf = HashAppend(hashAlg, salt, password);

            for (int j = 0; j < spinCount; j++)
            {
                hashBuf = HashAppend(hashAlg, BitConverter.GetBytes(j), hashBuf);
            }

            hashBuf = HashAppend(hashAlg, hashBuf, blockKey);
            hashBuf = CorrectHashSize(hashBuf, hashSize, 0x36);

            return hashBuf;
        }

        /// <summary>
        /// Correct the hash size so that it's equal to the <paramref name="size"/> parameter,
        /// padding with <paramref name="padding"/> or trimming as required.
        /// </summary>
        /// <param name="hashBuf">The hash buffer.</param>
        /// <param name="size">The required hash size</param>
        /// <param name="padding">The padding of the hash.</param>
        /// <returns>The resulting hash.</returns>
        public static byte[] CorrectHashSize(byte[] hashBuf, int size, byte padding)
        {
            if (hashBuf.Length < size)
            {
                byte[] pad = new byte[size - hashBuf.Length];
                for (int i = 0; i < size - hashBuf.Length; i++)
                    pad[i] = padding;

                byte[] newHashBuf = new byte[hashBuf.Length + pad.Length];
                Buffer.BlockCopy(hashBuf, 0, newHashBuf, 0, hashBuf.Length);
                Buffer.BlockCopy(pad, 0, newHashBuf, hashBuf.Length, pad.Length);

                return newHashBuf;
            }
            else if (hashBuf.Length > size)
            {
                byte[] resizedHashBuf = new byte[size];

                System.Array.Copy(hashBuf, resizedHashBuf, size);

                return resizedHashBuf;
            }

            return hashBuf;
        }

        /// <summary>
        /// Hash data and append data using the Hash algorithm object.
        /// </summary>
        /// <param name="alg">A hash algorithm instance.</param>
        /// <param name="hashBuf">Data that is used to be hashed.</param>
        /// <param name="block">A block key.</param>
        /// <returns>two hash blocks.</returns>
        public static byte[] HashAppend(HashAlgorithm alg, byte[] hashBuf, byte[] block)
        {
            byte[] newBuf = new byte[hashBuf.Length + block.Length];
            Buffer.BlockCopy(hashBuf, 0, newBuf, 0, hashBuf.Length);
            Buffer.BlockCopy(block, 0, newBuf, hashBuf.Length, block.Length);

            return alg.ComputeHash(newBuf);
        }

        /// <summary>
        /// Use key and salt to perform decryption.
        /// It automatically resizes if key or salt are less than the proper size.
        /// The last part is used based upon the encryption type then placed into 
        /// mane objects and using a symmetricKey to decrypt the specified value.
        /// </summary>
        /// <param name="keyBytes">The key bytes used to decrypt the source data.</param>
        /// <param name="ivBytes">A block intialization vector.</param>
        /// <param name="sourceBytes">The data that will be decrypted.</param>
        /// <param name="decryptedByteCount">The byte length of the array returned.</param>
        /// <returns>The decrypted data. </returns>
        public byte[] DecryptWithSymmetricKeyAlgorithm(byte[] keyBytes, byte[] ivBytes, byte[] sourceBytes, out int decryptedByteCount)
        {
            byte[] pTmp;
            ICryptoTransform decryptor;

            using (Aes symmetricKey = Aes.Create())
            {
                symmetricKey.BlockSize = blockSize << 3;
                symmetricKey.KeySize = keyBits;
                symmetricKey.Padding = PaddingMode.Zeros;

                switch (cipherChaining)
                {
                    case "ChainingModeCFB":
                        symmetricKey.Mode = CipherMode.CFB;
                        break;

                    case "ChainingModeCBC":
                    default:
                        symmetricKey.Mode = CipherMode.CBC;
                        break;
                }

                symmetricKey.Padding = PaddingMode.Zeros;

                decryptor = symmetricKey.CreateDecryptor(keyBytes, ivBytes);
            }

            using (var msDecrypt = new MemoryStream(sourceBytes, 0, sourceBytes.Length))
            {
                using (var csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                {
                    // Encrypted package length is not known, create bigger byte array and then shrink it.
                    pTmp = new byte[sourceBytes.Length];
                    int readTotal = 0;
                    int readCount;
                    while (readTotal < pTmp.Length && (readCount = csDecrypt.Read(pTmp, readTotal, pTmp.Length - readTotal)) > 0)
                    {
                        readTotal += readCount;
                    }
                }
            }

            decryptedByteCount = pTmp.Length;
            return pTmp;
        }
    }
}
