namespace RalsaLin.Pdf.Security
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Security.Cryptography;
    using Binary;
    using Cryptography; 
    using Numerics;
    using Pdf.Objects;
    using Pdf.Text;

    /// <summary>
    /// Defines the PDF encryption algorithms.
    /// </summary>
    internal static class PdfEncryptionAlgorithms
    {
        /// <summary>
        /// The salt, for AES.
        /// </summary>
        private static readonly byte[] sAlT = new byte[] { 0x73, 0x41, 0x6C, 0x54 };

        /// <summary>
        /// The padding string.
        /// </summary>
        private static readonly byte[] paddingString = new byte[] 
        {
            0x28, 0xBF, 0x4E, 0x5E, 0x4E, 0x75,
            0x8A, 0x41, 0x64, 0x00, 0x4E, 0x56,
            0xFF, 0xFA, 0x01, 0x08, 0x2E, 0x2E,
            0x00, 0xB6, 0xD0, 0x68, 0x3E, 0x80,
            0x2F, 0x0C, 0xA9, 0xFE, 0x64, 0x53,
            0x69, 0x7A
        };

        /// <summary>
        /// The zero IV.
        /// </summary>
        private static readonly byte[] zeroIV = new byte[16];

        /// <summary>
        /// An implementation of 7.6.2, "File Encryption Key Values", algorithm 1, "Computing an encryption key".
        /// </summary>
        /// <param name="fileEncryptionKey">The file encryption key.</param>
        /// <param name="id">The object identifier to encrypt.</param>
        /// <param name="isAes">Whether the encryption algorithm is AES.</param>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <param name="buffer">The buffer.</param>
        /// <param name="objectEncryptionKey">The object encryption key.</param>
        /// <returns>The encryption key.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm1(byte[] fileEncryptionKey, PdfIndirectObjectIdentifier id, bool isAes, MD5 md5, byte[] buffer, byte[] objectEncryptionKey)
        {
            int objectNumber = id.ObjectNumber;
            int generationNumber = id.GenerationNumber;
            int length = fileEncryptionKey.Length;
            int count = length + 5;
            int offset = count;

            // c.1, fileEncryptionKey
            // c.2, objectNumber
            // c.3, generationNumber
            Block.Copy(fileEncryptionKey, 0, buffer, 0, length);
            buffer[length] = (byte)objectNumber;
            buffer[length + 1] = (byte)(objectNumber >> 8);
            buffer[length + 2] = (byte)(objectNumber >> 16);
            buffer[length + 3] = (byte)generationNumber;
            buffer[length + 4] = (byte)(generationNumber >> 8);

            // c.4, 0x73416c54 (sAlT)
            if (isAes)
            {
                offset += Block.Copy(sAlT, 0, buffer, offset, 4);
            }

            md5.Initialize();
            byte[] output = md5.ComputeHash(buffer, 0, offset);
            if (count >= 16)
            {
                return output;
            }

            Block.Copy(output, 0, objectEncryptionKey, 0, count);
            return objectEncryptionKey;
        }

        /// <summary>
        /// An implementation of 7.6.3.3, "Encryption Algorithm", algorithm 2, "Computing an encryption key".
        /// </summary>
        /// <param name="userPassword">The user password.</param>
        /// <param name="o">The owner <see cref="PdfString" />.</param>
        /// <param name="p">The permissions.</param>
        /// <param name="documentId">The document ID value.</param>
        /// <param name="r">The version.</param>
        /// <param name="encryptMetadata">Whether to encrypt metadata.</param>
        /// <param name="length">The length.</param>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <returns>The document key.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm2(string userPassword, PdfString o, int p, PdfString documentId, double r, bool encryptMetadata, int length, MD5 md5)
        {
            var arraySize = 32 + o.Length + 4 + documentId.Length + ((r >= 4 && !encryptMetadata) ? 4 : 0);

            byte[] input = new byte[arraySize];
            int offset = 32;
            PadOrTruncatePassword(userPassword, input);

            // b.2, O value
            md5.Initialize();
            offset += o.Value.BlockCopy(input, offset);

            // b.3, Byte-ordered low order four bytes of P
            input[offset] = (byte)p;
            input[offset + 1] = (byte)(p >> 8);
            input[offset + 2] = (byte)(p >> 16);
            input[offset + 3] = (byte)(p >> 24);
            offset += 4;

            // b.4, First element of ID
            offset += documentId.Value.BlockCopy(input, offset);

            // Padding value
            if (r >= 4 && !encryptMetadata)
            {
                input[offset] = 0xFF;
                input[offset + 1] = 0xFF;
                input[offset + 2] = 0xFF;
                input[offset + 3] = 0xFF;
                offset += 4;
            }

            // c
            byte[] output = md5.ComputeHash(input, 0, offset);

            // d
            if (r >= 3)
            {
                output = RecomputeHash(md5, output, 50, length);
            }

            // Determine needed number of bytes
            if (length == 16)
            {
                return output;
            }

            return Block.Resize(output, length);
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 2.A: Computing the encryption key".
        /// </summary>
        /// <param name="password">The password.</param>
        /// <param name="isPermissionsPassword">Whether the password is for permissions.</param>
        /// <param name="o">The O <see cref="PdfString" />.</param>
        /// <param name="oe">The OE <see cref="PdfString" />.</param>
        /// <param name="u">The U <see cref="PdfString" />.</param>
        /// <param name="ue">The UE <see cref="PdfString" />.</param>
        /// <param name="aes">The AES.</param>
        /// <param name="sha256">The SHA256 algorithm.</param>
        /// <param name="sha384">The SHA384 algorithm.</param>
        /// <param name="sha512">The SHA512 algorithm.</param>
        /// <param name="isRevision5">if set to <see langword="true" /> [is revision5].</param>
        /// <returns>The file encryption key.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm2A(string password, bool isPermissionsPassword, PdfString o, PdfString oe, PdfString u, PdfString ue, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, bool isRevision5)
        {
            byte[] processedPassword = ProcessAndTruncateUTF8Password(password);
            byte[] fileEncryptionKey = new byte[32];
            if (isPermissionsPassword)
            {
                byte[] input = new byte[processedPassword.Length + 8 + 48];
                int i = 0;

                // a.1, UTF-8 encode the password
                i += Block.Copy(processedPassword, 0, input, i, processedPassword.Length);

                // a.2, O value validation salt
                i += Block.Copy(o.Value.Array, o.Value.Offset + 40, input, i, 8);

                // a.3, U string
                i += u.Value.BlockCopy(input, i, 48);

                byte[] hash = isRevision5 ? sha256.ComputeHash(input) : Algorithm2B(input, processedPassword, u, aes, sha256, sha384, sha512);

                // a.4, 32-byte file encryption key
                aes.Initialize(CipherMode.CBC, PaddingMode.None, hash, zeroIV);
                aes.Decrypt(oe.Value.Array, oe.Value.Offset, Math.Min(oe.Value.Count, fileEncryptionKey.Length), fileEncryptionKey);
            }
            else
            {
                byte[] input = new byte[processedPassword.Length + 8];
                int i = 0;

                // d.1, UTF-8 encode the password
                i += Block.Copy(processedPassword, 0, input, i, processedPassword.Length);

                // d.2, U valudation salt
                i += Block.Copy(u.Value.Array, u.Value.Offset + 40, input, i, 8);

                // d.3, 32-byte intermediate key
                byte[] hash = isRevision5 ? sha256.ComputeHash(input) : Algorithm2B(input, processedPassword, null, aes, sha256, sha384, sha512);

                // d.4, 32-byte file encryption key
                aes.Initialize(CipherMode.CBC, PaddingMode.None, hash, zeroIV);
                aes.Decrypt(ue.Value.Array, ue.Value.Offset, Math.Min(ue.Value.Count, fileEncryptionKey.Length), fileEncryptionKey);
            }

            return fileEncryptionKey;
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 2.B: Computing a hash".
        /// </summary>
        /// <param name="input">The input.</param>
        /// <param name="password">The password.</param>
        /// <param name="u">The U <see cref="PdfString" />.</param>
        /// <param name="aes">The AES.</param>
        /// <param name="sha256">The SHA256 algorithm.</param>
        /// <param name="sha384">The SHA384 algorithm.</param>
        /// <param name="sha512">The SHA512 algorithm.</param>
        /// <returns>A hash.</returns>
        private static byte[] Algorithm2B(byte[] input, byte[] password, PdfString u, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512)
        {
            byte[] input1 = sha256.ComputeHash(input);
            byte[] plainText = new byte[((password.Length + 64) + (u != null ? 48 : 0)) * 64];
            byte[] output = new byte[plainText.Length];

            byte[] key = new byte[16];
            byte[] iv = new byte[16];
            int inputLength = 0;
            int loopCount = 0;
            int input1Length;
            int length;

            do
            {
                input1Length = 0;

                if (input1.Length != inputLength)
                {
                    // a.ii, K {K1 K K K...}
                    for (int i = 0; i < 64; i++)
                    {
                        input1Length += Block.Copy(password, 0, plainText, input1Length, password.Length);
                        input1Length += Block.Copy(input1, 0, plainText, input1Length, input1.Length);
                        input1Length += u != null ? u.Value.BlockCopy(plainText, input1Length, 48) : 0;
                    }
                }
                else
                {
                    // a.ii, K1 {K K K...}
                    for (int i = 0; i < 64; i++)
                    {
                        input1Length += password.Length;
                        input1Length += Block.Copy(input1, 0, plainText, input1Length, input1.Length);
                        input1Length += u != null ? 48 : 0;
                    }
                }

                // a.iii, E128(AES) K1 [16, 32]
                Block.Copy(input1, 0, key, 0, 16);
                Block.Copy(input1, 16, iv, 0, 16);
                aes.Initialize(CipherMode.CBC, PaddingMode.None, key, iv);
                length = aes.Encrypt(plainText, 0, input1Length, output, 0);

                // b, sum uint8[16], three SHA functions
                HashAlgorithm algorithm = null;
                switch (new BigInteger(Block.Reverse(output, 16)).RemainderOfDivisionBy3())
                {
                    case 0:
                        algorithm = sha256;
                        break;
                    case 1:
                        algorithm = sha384;
                        break;
                    case 2:
                        algorithm = sha512;
                        break;
                }

                inputLength = input1.Length;
                input1 = algorithm.ComputeHash(output, 0, length);

                ++loopCount;
            }
            while (loopCount < 64 || output[length - 1] > loopCount - 32);

            if (input1.Length == 32)
            {
                return input1;
            }

            return Block.Resize(input1, 32);
        }

        /// <summary>
        /// An implementation of 7.6.3.4, "Password Algorithms", algorithm 3, "Computing the encryption dictionary's O and U (owner password and user password) values".
        /// </summary>
        /// <param name="ownerPassword">The owner password.</param>
        /// <param name="userPassword">The user password.</param>
        /// <param name="r">The version.</param>
        /// <param name="length">The length.</param>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <param name="rc4">An <see cref="RC4" /> crypto service provider.</param>
        /// <returns>A padded and truncated password.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm3(string ownerPassword, string userPassword, double r, int length, MD5 md5, RC4 rc4)
        {
            byte[] passwordArray = new byte[32];

            // a.1, If there is no owner password, use pad the user password
            PadOrTruncatePassword(ownerPassword ?? userPassword, passwordArray);

            // a.2, Initialize the MD5 hash algorithm
            md5.Initialize();

            // a.3, Pass the padded owner password to the MD5 hash algorithm
            byte[] ownerHash = md5.ComputeHash(passwordArray);

            // Only if the version is 3 or higher
            if (r >= 3)
            {
                ownerHash = md5.RecomputeHash(ownerHash, 50);
            }

            // Resize the owner key, RC4 does not need padding
            if (length < 16)
            {
                ownerHash = Block.Resize(ownerHash, length);
            }

            // c.1, if there is no user password, return the owner hash
            if (userPassword == null)
            {
                return ownerHash;
            }

            // Pad and truncate the user password
            PadOrTruncatePassword(userPassword, passwordArray);

            // a.4, Initialize the RC4 key with the owner key
            rc4.Key = ownerHash;

            // a.5, Encrypt the padded and truncated user password with the RC4 algorithm
            rc4.Transform(passwordArray);

            // a.6, For versions 3 and higher, encrypt 19 more times with keys derived from the owner key
            if (r >= 3)
            {
                rc4.ReEncrypt(ownerHash, passwordArray, 19);
            }

            // The result is a 32-byte array, return it
            return passwordArray;
        }

        /// <summary>
        /// An implementation of 7.6.3.4, "Password Algorithms", algorithm 4, "Computing the encryption dictionary's O and U (owner password and user password) values".
        /// </summary>
        /// <param name="userPassword">The user password.</param>
        /// <param name="o">The owner <see cref="PdfString" />.</param>
        /// <param name="p">The permissions.</param>
        /// <param name="documentId">The document ID.</param>
        /// <param name="r">The version.</param>
        /// <param name="encryptMetadata">Whether to encrypt metadata.</param>
        /// <param name="length">The length.</param>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <param name="rc4">An <see cref="RC4" /> crypto service provider.</param>
        /// <returns>A user password value.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm4(string userPassword, PdfString o, int p, PdfString documentId, double r, bool encryptMetadata, int length, MD5 md5, RC4 rc4)
        {
            byte[] input = Algorithm2(userPassword, o, p, documentId, r, encryptMetadata, length, md5);

            rc4.Key = input;
            byte[] output = new byte[32];
            rc4.Transform(paddingString, 0, output, 0, 32);

            return output;
        }

        /// <summary>
        /// An implementation of 7.6.3.4, "Password Algorithms", algorithm 5, "Computing the encryption dictionary's O and U (owner password and user password) values using RC4 with 128-bit".
        /// </summary>
        /// <param name="userPassword">The user password.</param>
        /// <param name="o">The owner <see cref="PdfString" />.</param>
        /// <param name="p">The permissions.</param>
        /// <param name="documentId">The document ID.</param>
        /// <param name="r">The version.</param>
        /// <param name="encryptMetadata">Whether to encrypt metadata.</param>
        /// <param name="length">The length.</param>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <param name="rc4">An <see cref="RC4" /> crypto service provider.</param>
        /// <returns>A user password value.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm5(string userPassword, PdfString o, int p, PdfString documentId, double r, bool encryptMetadata, int length, MD5 md5, RC4 rc4)
        {
            // a.1, Create a file encryption key
            byte[] input = Algorithm2(userPassword, o, p, documentId, r, encryptMetadata, length, md5);

            // b.1, Create a document-metadata key
            md5.Initialize();
            byte[] input1 = Block.Resize(paddingString, paddingString.Length + documentId.Length);
            documentId.Value.BlockCopy(input1, paddingString.Length);
            byte[] key = md5.ComputeHash(input1);

            // c.1, Perform 20 iterations on the document-metadata key
            rc4.Key = input;
            rc4.Transform(key);
            rc4.ReEncrypt(input, key, 19);

            // 3.3, Append 16 bytes of arbitrary data
            byte[] arbitrary = new byte[32];
            new Random().NextBytes(arbitrary);
            Block.Copy(key, 0, arbitrary, 0, key.Length);

            return arbitrary;
        }

        /// <summary>
        /// An implementation of 7.6.3.5, "Password Algorithms", algorithm 6, "Alternative algorithm for Computing the encryption key and comparataing it to the value of the U string".
        /// </summary>
        /// <param name="userPassword">The user password.</param>
        /// <param name="o">The owner <see cref="PdfString" />.</param>
        /// <param name="p">The permissions.</param>
        /// <param name="documentId">The document ID.</param>
        /// <param name="r">The version.</param>
        /// <param name="encryptMetadata">Whether to encrypt metadata.</param>
        /// <param name="length">The length.</param>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <param name="rc4">An <see cref="RC4" /> crypto service provider.</param>
        /// <param name="u">The user password string returned by algorithms 3 and 5.</param>
        /// <returns>A user password value.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static bool Algorithm6(string userPassword, PdfString o, int p, PdfString documentId, double r, bool encryptMetadata, int length, MD5 md5, RC4 rc4, PdfString u)
        {
            byte[] output;

            // Version 2
            if (r == 2)
            {
                output = Algorithm4(userPassword, o, p, documentId, r, encryptMetadata, length, md5, rc4);
            }
                
            // Versions 3 and 4
            else
            {
                output = Algorithm5(userPassword, o, p, documentId, r, encryptMetadata, length, md5, rc4);
            }

            // a.5, Compare the first 16 bytes. Return true if it matches
            return u.Value.BlockEquals(output, 0, r >= 3 ? 16 : output.Length);
        }

        /// <summary>
        /// An implementation of 7.6.3.5, "Password Algorithms", algorithm 7, "Alternative algorithm for deriving the user password using the owner password".
        /// </summary>
        /// <param name="ownerPassword">The owner password.</param>
        /// <param name="r">The version.</param>
        /// <param name="length">The length.</param>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <param name="rc4">An <see cref="RC4" /> crypto service provider.</param>
        /// <param name="o">The owner <see cref="PdfString" />.</param>
        /// <param name="p">The permissions.</param>
        /// <param name="documentId">The document ID.</param>
        /// <param name="encryptMetadata">Whether to encrypt metadata.</param>
        /// <param name="u">The user password string returned by algorithms 3 and 5.</param>
        /// <param name="userPassword">The resulting user password.</param>
        /// <returns>A user password value.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static bool Algorithm7(string ownerPassword, double r, int length, MD5 md5, RC4 rc4, PdfString o, int p, PdfString documentId, bool encryptMetadata, PdfString u, out string userPassword)
        {
            byte[] input = Algorithm3(ownerPassword, null, r, length, md5, rc4);

            // b.2, Decrypt the O value
            byte[] paddedUserPassword = o.Value.ToArray();
            if (r == 2)
            {
                // b.1, Decrypt the O value using a single RC4-40 pass
                rc4.Key = input;
                rc4.Transform(paddedUserPassword);
            }

            // Versions 3
            else
            {
                // Versions 3 and 4
                // b.1, Decrypt the O value - RC4-128, 20 iterations
                rc4.ReDecrypt(input, paddedUserPassword, 19);
            }

            // Find the actual length of the string by locating the padding string (paddingString)
            int result = FindPaddingString(paddedUserPassword);
            if (PdfEncoding.CanPdfDocDecode(paddedUserPassword, 0, result))
            {
                userPassword = PdfEncoding.PDFDoc.GetString(paddedUserPassword, 0, result);
            }
            else
            {
                userPassword = null;
                return false;
            }

            // c, b.3, Pass to Algorithm 6 to validate
            return Algorithm6(userPassword, o, p, documentId, r, encryptMetadata, length, md5, rc4, u);
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 8: Computing the encryption dictionary's U (user password) and UE (user encryption) values".
        /// </summary>
        /// <param name="password">The password string generated from the password entered by the user.</param>
        /// <param name="fileEncryptionKey">The file encryption key.</param>
        /// <param name="aes">The AES.</param>
        /// <param name="sha256">The SHA256 algorithm.</param>
        /// <param name="sha384">The SHA384 algorithm.</param>
        /// <param name="sha512">The SHA512 algorithm.</param>
        /// <param name="rng">The cryptographic random number generator object.</param>
        /// <param name="ueBytes">The user encryption bytes.</param>
        /// <returns>The U value.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm8(string password, byte[] fileEncryptionKey, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, RandomNumberGenerator rng, out byte[] ueBytes)
        {
            // Generate a random number
            byte[] validationSalt = new byte[16];
            GetRandomBytes(rng, validationSalt);

            // Get processed password
            byte[] processedPassword = ProcessAndTruncateUTF8Password(password);

            // a, Perform SHA-256 on the input password
            // int input
            //    byte[0, length]        processed password, pwdLength
            //    byte[length, length+7] validation salt    ValidationSalt
            byte[] dataToHash = new byte[processedPassword.Length + 8];
            int i = 0;
            i += Block.Copy(processedPassword, 0, dataToHash, i, processedPassword.Length);
            i += Block.Copy(validationSalt, 0, dataToHash, i, 8);

            // output
            //    hash_K(SHA-256):  MODSHA256(password, ValidationSalt)
            byte[] result = Algorithm2B(dataToHash, processedPassword, null, aes, sha256, sha384, sha512);

            byte[] uValue = new byte[48];
            i = 0;
            i += Block.Copy(result, 0, uValue, i, result.Length);
            i += Block.Copy(validationSalt, 0, uValue, i, validationSalt.Length);

            // a, Shorten bytes
            i = processedPassword.Length;
            Block.Copy(validationSalt, 8, dataToHash, i, 8);

            // b, MODSHA256(password, ValidationSalt, [])
            result = Algorithm2B(dataToHash, processedPassword, null, aes, sha256, sha384, sha512);

            // c
            ueBytes = new byte[32];
            aes.Initialize(CipherMode.CBC, PaddingMode.None, result, zeroIV);
            aes.Encrypt(fileEncryptionKey, 0, fileEncryptionKey.Length, ueBytes, 0);

            return uValue;
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 9: Computing the encryption dictionary's O (owner password) and OE (owner encryption key) values".
        /// </summary>
        /// <param name="password">The password.</param>
        /// <param name="fileEncryptionKey">The file encryption key.</param>
        /// <param name="u">The U v value.</param>
        /// <param name="aes">The AES.</param>
        /// <param name="sha256">The SHA256 algorithm.</param>
        /// <param name="sha384">The SHA384 algorithm.</param>
        /// <param name="sha512">The SHA512 algorithm.</param>
        /// <param name="rng">The cryptographic random number generator object.</param>
        /// <param name="oeBytes">The owner encryption bytes.</param>
        /// <returns>The O value.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm9(string password, byte[] fileEncryptionKey, PdfString u, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, RandomNumberGenerator rng, out byte[] oeBytes)
        {
            // Generate a random number
            byte[] validationSalt = new byte[16];
            GetRandomBytes(rng, validationSalt);

            // Get processed password
            byte[] processedPassword = ProcessAndTruncateUTF8Password(password);

            // a, Perform SHA-256 on the input password
            // int input
            //    byte[0, length]        processed password, pwdLength
            //    byte[length, length+7] validation salt    ValidationSalt
            //    byte[length+8, 48]     U string           (U)
            byte[] dataToHash = new byte[processedPassword.Length + 8 + 48];
            int i = 0;
            i += Block.Copy(processedPassword, 0, dataToHash, i, processedPassword.Length);
            i += Block.Copy(validationSalt, 0, dataToHash, i, 8);
            i += u.Value.BlockCopy(dataToHash, i);

            // output
            //    hash_K(SHA-256):  MODSHA256(password, ValidationSalt, U)
            byte[] result = Algorithm2B(dataToHash, processedPassword, u, aes, sha256, sha384, sha512);

            byte[] buffer = new byte[48];
            i = 0;
            i += Block.Copy(result, 0, buffer, i, result.Length);
            i += Block.Copy(validationSalt, 0, buffer, i, validationSalt.Length);

            // a, Shorten bytes
            i = processedPassword.Length;
            Block.Copy(validationSalt, 8, dataToHash, i, 8);

            // b, MODSHA256(password, ValidationSalt, KeySalt)
            result = Algorithm2B(dataToHash, processedPassword, u, aes, sha256, sha384, sha512);

            // c
            oeBytes = new byte[32];
            aes.Initialize(CipherMode.CBC, PaddingMode.None, result, zeroIV);
            aes.Encrypt(fileEncryptionKey, 0, fileEncryptionKey.Length, oeBytes, 0);

            return buffer;
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 10: Computing the encryption dictionary's Perms (permissions) value".
        /// </summary>
        /// <param name="fileEncryptionKey">The file encryption key.</param>
        /// <param name="p">The permissions.</param>
        /// <param name="encryptMetadata">Whether to encrypt metadata.</param>
        /// <param name="aes">The AES.</param>
        /// <returns>The permission bytes.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static byte[] Algorithm10(byte[] fileEncryptionKey, int p, bool encryptMetadata, Aes aes)
        {
            // a, extended permissions as little endian
            byte[] permissions = new byte[16];
            new Random().NextBytes(permissions);
            Block.Copy(Block.FromInt32(p), 0, permissions, 0, 4);
            permissions[4] = 0xFF;
            permissions[5] = 0xFF;
            permissions[6] = 0xFF;
            permissions[7] = 0xFF;

            // b, EncryptMetadata
            permissions[8] = encryptMetadata ? (byte)0x54 : (byte)0x46;

            // c, adb
            permissions[9] = 0x61;
            permissions[10] = 0x64;
            permissions[11] = 0x62;

            // d, 12-byte random number
            // done above

            // e, 16-byte data into permission bytes
            // f, Validity Check is done on Algorithm 13

            // g, Encryption
            byte[] permissionsBytes = new byte[16];
            aes.Initialize(CipherMode.ECB, PaddingMode.None, fileEncryptionKey, zeroIV);
            aes.Encrypt(permissions, 0, permissions.Length, permissionsBytes, 0);

            return permissionsBytes;
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 11: Authenticating the user password".
        /// </summary>
        /// <param name="userPassword">The user password.</param>
        /// <param name="u">The user password string.</param>
        /// <param name="aes">The AES.</param>
        /// <param name="sha256">The SHA256 algorithm.</param>
        /// <param name="sha384">The SHA384 algorithm.</param>
        /// <param name="sha512">The SHA512 algorithm.</param>
        /// <param name="isRevision5">Whether it is revision 5.</param>
        /// <returns><see langword="true" /> if the password validates; otherwise, <see langword="false" />.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static bool Algorithm11(string userPassword, PdfString u, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, bool isRevision5)
        {
            if (u == null || u.Length < 48)
            {
                return false;
            }

            // Get processed password
            byte[] processedPassword = ProcessAndTruncateUTF8Password(userPassword);

            // a, Perform SHA-256 on the password and the validation salt
            // int input
            //    byte[byteArray.Length] processed password
            //    byte[8]                credentials.Salt
            byte[] input = new byte[processedPassword.Length + 8];
            int i = 0;
            i += Block.Copy(processedPassword, 0, input, i, processedPassword.Length);
            i += Block.Copy(u.Value.Array, u.Value.Offset + 32, input, i, 8);

            // byte[32] hashValidationSalt
            byte[] result = isRevision5 ? sha256.ComputeHash(input) : Algorithm2B(input, processedPassword, null, aes, sha256, sha384, sha512);

            // b, Check validation salt
            return u.Value.BlockEquals(result, 0, 32);
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 12: Authenticating the owner password".
        /// </summary>
        /// <param name="ownerPassword">The owner password.</param>
        /// <param name="o">The owner value.</param>
        /// <param name="u">The user value.</param>
        /// <param name="aes">The AES.</param>
        /// <param name="sha256">The SHA256 algorithm.</param>
        /// <param name="sha384">The SHA384 algorithm.</param>
        /// <param name="sha512">The SHA512 algorithm.</param>
        /// <param name="isRevision5">Whether it is revision 5.</param>
        /// <returns><see langword="true" /> if the password validates; otherwise, <see langword="false" />.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static bool Algorithm12(string ownerPassword, PdfString o, PdfString u, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, bool isRevision5)
        {
            if (o == null || o.Length < 48 || u == null || u.Length < 48)
            {
                return false;
            }

            // Get processed password
            byte[] processedPassword = ProcessAndTruncateUTF8Password(ownerPassword);

            // a, Perform SHA-256 on the password, verification salt, and the full U string
            // int input
            //    byte[byteArray.Length] processed password, pwdLength
            //    byte[8]                credentials.Salt
            //    byte[48]               full U string
            byte[] input = new byte[processedPassword.Length + 8 + 48];
            int i = 0;
            i += Block.Copy(processedPassword, 0, input, i, processedPassword.Length);
            i += Block.Copy(o.Value.Array, o.Value.Offset + 32, input, i, 8);
            i += u.Value.BlockCopy(input, i, 48);

            byte[] result = isRevision5 ? sha256.ComputeHash(input) : Algorithm2B(input, processedPassword, u, aes, sha256, sha384, sha512);

            // b, Check validation salt
            return o.Value.BlockEquals(result, 0, 32);
        }

        /// <summary>
        /// An implementation of 7.6.4.4, "Algorithm 13: Validating the permissions".
        /// </summary>
        /// <param name="fileEncryptionKey">The file encryption key.</param>
        /// <param name="perms">The permissions value.</param>
        /// <param name="p">The permissions.</param>
        /// <param name="encryptMetadata">Whether to encrypt metadata.</param>
        /// <param name="aes">The AES.</param>
        /// <returns><see langword="true" /> if the permissions validate; otherwise, <see langword="false" />.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        public static bool Algorithm13(byte[] fileEncryptionKey, PdfString perms, int p, bool encryptMetadata, Aes aes)
        {
            if (perms == null || perms.Length < 16)
            {
                return false;
            }

            // a, Decrypt the permissions
            byte[] decodedPermissionsBytes = new byte[16];
            aes.Initialize(CipherMode.ECB, PaddingMode.None, fileEncryptionKey, zeroIV);
            aes.Decrypt(perms.Value.Array, perms.Value.Offset, decodedPermissionsBytes.Length, decodedPermissionsBytes);

            // b, Verify "adb" is at indices 9, 10, and 11
            if (decodedPermissionsBytes[9] != 0x61)
            {
                return false;
            }

            if (decodedPermissionsBytes[10] != 0x64)
            {
                return false;
            }

            if (decodedPermissionsBytes[11] != 0x62)
            {
                return false;
            }

            // c, Get permissions
            if (Block.ToInt32(decodedPermissionsBytes, 0) != p)
            {
                return false;
            }

            // d, Verify EncryptMetadata
            if (decodedPermissionsBytes[8] != (encryptMetadata ? 0x54 : 0x46))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Returns a sequence of cryptographically strong random values of the specified length.
        /// </summary>
        /// <param name="rng">The .NET Base CLass Library<see cref="RandomNumberGenerator" />.</param>
        /// <param name="buffer">The data buffer.</param>
        internal static void GetRandomBytes(RandomNumberGenerator rng, byte[] buffer)
        {
            rng.GetBytes(buffer);
        }

        /// <summary>
        /// Pads and truncates a password to match the specifications for password padding (7.6.3.3, Algorithm 2, Step a).
        /// </summary>
        /// <param name="password">The user password.</param>
        /// <param name="buffer">The array in which to place the padded and truncated password.</param>
        private static void PadOrTruncatePassword(string password, byte[] buffer)
        {
            if (password.Length > 32)
            {
                password = password.Substring(0, 32);
            }

            int count = PdfEncoding.PDFDoc.GetBytes(password, buffer, 0);
            if (count < 32)
            {
                Block.Copy(paddingString, 0, buffer, count, 32 - count);
            }
        }

        /// <summary>
        /// Processes password and truncates it to 127 UTF-8 bytes.
        /// </summary>
        /// <param name="password">The password.</param>
        /// <returns>A processed and truncated password.</returns>
        private static byte[] ProcessAndTruncateUTF8Password(string password)
        {
            if (password == null)
            {
                return Empty<byte>.Array;
            }

            password = ProcessUTF8Password(password);
            var bytes = ((IPdfEncoding)PdfEncoding.UTF8).GetBytes(password);
            if (bytes.Length > 127)
            {
                bytes = Block.Resize(bytes, 127);
            }

            return bytes;
        }

        /// <summary>
        /// Processes a password for PDF 2.0 standard encryption.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>A processed password.</returns>
        private static string ProcessUTF8Password(string value)
        {
            return value;
        }

        /// <summary>
        /// Generates new hash using an MD5 hash algorithm.
        /// </summary>
        /// <param name="md5">The MD5 hash algorithm.</param>
        /// <param name="input">The input.</param>
        /// <param name="iterationCount">The number of iterations to repeat.</param>
        /// <param name="count">The count.</param>
        /// <returns>An MD5 hash.</returns>
        [SuppressMessage("Microsoft.Interoperability", "CA1407:AvoidStaticMembersInComVisibleTypes", Justification = "Not applicable.")]
        private static byte[] RecomputeHash(this MD5 md5, byte[] input, int iterationCount, int count = 16)
        {
            for (int i = 0; i < iterationCount; i++)
            {
                md5.Initialize();
                input = md5.ComputeHash(input, 0, count);
            }

            return input;
        }

        /// <summary>
        /// Transforms a buffer with as many iterations as specified.
        /// </summary>
        /// <param name="rc4">An <see cref="RC4" /> crypto service provider.</param>
        /// <param name="key">The key.</param>
        /// <param name="buffer">The buffer.</param>
        /// <param name="iterationCount">The number of iterations to transform.</param>
        private static void ReEncrypt(this RC4 rc4, byte[] key, byte[] buffer, int iterationCount)
        {
            byte[] keyCopy = Block.Clone(key);
            for (int i = 1; i <= iterationCount; i++)
            {
                for (int j = 0; j < key.Length; j++)
                {
                    key[j] = (byte)(keyCopy[j] ^ i);
                }

                rc4.Key = key;
                rc4.Transform(buffer);
            }
        }

        /// <summary>
        /// Transforms a buffer with as many iterations as specified.
        /// </summary>
        /// <param name="rc4">An <see cref="RC4" /> crypto service provider.</param>
        /// <param name="key">The key.</param>
        /// <param name="buffer">The buffer.</param>
        /// <param name="iterationCount">The number of iterations to transform.</param>
        private static void ReDecrypt(this RC4 rc4, byte[] key, byte[] buffer, int iterationCount)
        {
            byte[] keyCopy = Block.Clone(key);
            for (int i = iterationCount; i >= 0; i--)
            {
                for (int j = 0; j < key.Length; j++)
                {
                    key[j] = (byte)(keyCopy[j] ^ i);
                }

                rc4.Key = key;
                rc4.Transform(buffer);
            }
        }

        /// <summary>
        /// Determines the length of the actual password string by finding the padding string with the specified array.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>The length.</returns>
        private static int FindPaddingString(byte[] value)
        {
            for (int i = 0; i < value.Length; i++)
            {
                if (IsPaddingString(value, i))
                {
                    return i;
                }
            }

            return value.Length;
        }

        /// <summary>
        /// Determines whether the padding string matches the specified array at the specified offset.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="offset">The offset.</param>
        /// <returns><see langword="true" /> if the padding string matches the specified array at the specified offset; otherwise, <see langword="false" />.</returns>
        private static bool IsPaddingString(byte[] value, int offset)
        {
            for (int i = 0, length = value.Length - offset; i < length; i++)
            {
                if (value[offset + i] != paddingString[i])
                {
                    return false;
                }
            }

            return true;
        }
    }
}
