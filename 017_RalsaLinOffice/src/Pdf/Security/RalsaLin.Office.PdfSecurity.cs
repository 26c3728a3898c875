/*
 * Implements the password and key derivations of the PDF standard security handler, plus a wrapper
 * for the catalog's Perms dictionary. For legacy revisions it uses MD5 and RC4 to compute keys and
 * to check the U and O entries; for the 256-bit revisions it uses SHA-2 and AES hashing and an
 * encrypted permissions block. The methods chain into one another. Algorithm4 and Algorithm5 build
 * on Algorithm2, and Algorithm6 picks one of them by revision to check a user password. Algorithm7
 * decrypts O with the Algorithm3 key and then checks the result through Algorithm6. Callers pass
 * in the MD5, RC4, Aes and SHA-2 instances, and these methods reinitialize or rekey them, so their
 * state changes with every call. PdfPermissions keeps no dictionary of its own: every access goes
 * through the document catalog, which creates Perms on the first set and removes it once it is
 * emptied.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Security;
using System.Security.Cryptography;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Numerics;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;
using RalsaLin.Office.Binary;

namespace RalsaLin.Office.Pdf.Security
{
    /// <summary>
    /// Holds no mutable static state; the static arrays are only read, and all cipher state lives
    /// in the objects callers pass in.
    /// </summary>
    internal static class PdfEncryptionAlgorithms
    {

        /// <summary>
        /// Appended to the per-object key input only when the object uses AES, so AES and RC4
        /// objects derive different keys from the same file key.
        /// </summary>
        private static readonly byte[] sAlT = new byte[] { (byte)'s', (byte)'A', (byte)'l', (byte)'T' };

        /// <summary>
        /// Size of every padded legacy password and of the legacy U and O values built from it.
        /// </summary>
        private const int PasswordBufferLength = 32;
        private const int Key256BitLength = 32;
        private const int Key384BitLength = 48;
        private const int Key512BitLength = 64;
        /// <summary>
        /// A 48-byte U or O value of the 256-bit scheme holds a 32-byte hash, then an 8-byte
        /// validation salt at offset 32, then an 8-byte key salt at offset 40.
        /// </summary>
        private const int KeySaltLength = 8;
        private const int AesBlockSize = 16;
        /// <summary>
        /// For revision 3 and later: 50 extra MD5 rounds, and 19 RC4 passes after the first, each
        /// with an XOR-modified key.
        /// </summary>
        private const int RecomputeHashIterations = 50;
        private const int ReEncryptRC4Iterations = 19;
        /// <summary>
        /// UTF-8 passwords are cut to this many bytes after encoding.
        /// </summary>
        private const int Utf8MaxPasswordBytes = 127;

        /// <summary>
        /// Derives one indirect object's key by MD5-hashing the file key, the low three
        /// object-number bytes, the low two generation bytes (both low byte first) and, for AES,
        /// sAlT. The key length is the file key length plus 5, capped at 16. For a 5-byte file key,
        /// 10 bytes are hashed and the first 10 digest bytes are copied to the front of
        /// objectEncryptionKey, which is returned. The caller's buffer must hold the file key
        /// length plus 9 bytes.
        /// </summary>
        public static byte[] Algorithm1(
            byte[] fileEncryptionKey,
            PdfIndirectObjectIdentifier id,
            bool isAes,
            MD5 md5,
            byte[] buffer,
            byte[] objectEncryptionKey)
        {
            int objectNumber = id.ObjectNumber;
            int generationNumber = id.GenerationNumber;

            int fileEncryptionKeyLength = fileEncryptionKey.Length;
            int number = fileEncryptionKeyLength + 5; // 3 ( object number bytes ) + number of key data bytes + 2 ( generation number bytes )
            // Only count grows by the salt; number stays the key length used below.
            int count = number;

            // Initial key hash calculation input
            Block.Copy(fileEncryptionKey, 0, buffer, 0, fileEncryptionKeyLength);
            // Bits of the object number above the third byte are dropped.
            buffer[fileEncryptionKeyLength] = (byte)objectNumber;
            buffer[fileEncryptionKeyLength + 1] = (byte)(objectNumber >> 8);
            buffer[fileEncryptionKeyLength + 2] = (byte)(objectNumber >> 16);
            buffer[fileEncryptionKeyLength + 3] = (byte)generationNumber;
            buffer[fileEncryptionKeyLength + 4] = (byte)(generationNumber >> 8);

            if (isAes)
            {
                count += Block.Copy(sAlT, 0, buffer, count, sAlT.Length);
            }

            // Resets the shared MD5 instance so no earlier input leaks into this digest.
            md5.Initialize();
            byte[] key = md5.ComputeHash(buffer, 0, count);
            // An MD5 digest is 16 bytes, so file keys of 11 bytes or more get the whole digest.
            if (number >= 16)
            {
                return key;
            }
            Block.Copy(key, 0, objectEncryptionKey, 0, number);
            return objectEncryptionKey;
        }

        /// <summary>
        /// Computes the legacy file key from a user password by hashing one MD5 input. That input
        /// holds the 32-byte padded password, O, P as four low-byte-first bytes and the document
        /// ID. For revision 4 or later with unencrypted metadata it also holds four 0xFF bytes.
        /// From revision 3 the result is rehashed, and the key is the first length bytes of the
        /// digest.
        /// </summary>
        public static byte[] Algorithm2(
            string userPassword,
            PdfString o,
            int p,
            PdfString documentId,
            double r,
            bool encryptMetadata,
            int length,
            MD5 md5)
        {
            // Sized exactly for the pieces copied below, so the single ComputeHash call covers
            // every byte.
            byte[] tempBytes = new byte[PasswordBufferLength + o.Length + 4
                + documentId.Length
                + ((r >= 4 && !encryptMetadata) ? 4 : 0)];

            PadOrTruncatePassword(userPassword, tempBytes);
            int totalLength = PasswordBufferLength;

            md5.Initialize();

            // input owner password entry
            totalLength += o.Value.BlockCopy(tempBytes, totalLength);

            // input permission flag
            tempBytes[totalLength] = (byte)p;
            tempBytes[totalLength + 1] = (byte)(p >> 8);
            tempBytes[totalLength + 2] = (byte)(p >> 16);
            tempBytes[totalLength + 3] = (byte)(p >> 24);
            totalLength += 4;

            // input file ID
            totalLength += documentId.Value.BlockCopy(tempBytes, totalLength);

            // input 0xFFFFFFFF when metadata is not encrypted
            if (r >= 4 && !encryptMetadata)
            {
                tempBytes[totalLength] = 0xFF;
                tempBytes[totalLength + 1] = 0xFF;
                tempBytes[totalLength + 2] = 0xFF;
                tempBytes[totalLength + 3] = 0xFF;
                totalLength += 4;
            }

            // Output file encryption key
            byte[] hash = md5.ComputeHash(tempBytes, 0, totalLength);
            // With r = 3 and length = 5, each of the 50 rounds hashes only the first 5 bytes of
            // the previous digest.
            if (r >= 3)
            {
                hash = md5.RecomputeHash(hash, RecomputeHashIterations, length);
            }
            // A 16-byte key is the digest itself; shorter keys are truncated by Block.Resize.
            if (length == 16)
            {
                return hash;
            }
            return Block.Resize(hash, length);
        }

        /// <summary>
        /// Recovers the 256-bit file key for revisions 5 and later. The owner path hashes the
        /// password, O's key salt at offset 40 and the 48-byte U, and uses the hash to
        /// AES-256-CBC-decrypt OE with a zero IV. The user path hashes the password and U's key
        /// salt, and decrypts UE the same way. Revision 5 hashes once with SHA-256; later revisions
        /// use Algorithm2B. The password itself is not verified here; Algorithm11 and Algorithm12
        /// do that.
        /// </summary>
        public static byte[] Algorithm2A(string password,
            bool isPermissionsPassword,
            PdfString o,
            PdfString oe,
            PdfString u,
            PdfString ue,
            Aes aes,
            SHA256 sha256,
            SHA384 sha384,
            SHA512 sha512,
            bool isRevision5
            )
        {
            byte[] passwordBytes = ProcessAndTruncateUTF8Password(password);
            byte[] output = new byte[Key256BitLength];

            // Rejects entries too short for the salt, U and 32-byte key reads below; which entries
            // are checked depends on the password kind.
            if (u.Length < Key384BitLength
                || (isPermissionsPassword ? (o.Length < Key384BitLength || oe.Length < Key256BitLength) : ue.Length < Key256BitLength))
            {
                throw new InvalidPdfPasswordException("The encryption dictionary is malformed.");
            }

            if (isPermissionsPassword)
            {
                byte[] memory = new byte[passwordBytes.Length + KeySaltLength + Key384BitLength];
                int offset = 0;
                offset += Block.Copy(passwordBytes, 0, memory, offset, passwordBytes.Length);
                offset += Block.Copy(o.Value.Array, o.Value.Offset + Key256BitLength + KeySaltLength, memory, offset, KeySaltLength);
                offset += u.Value.BlockCopy(memory, offset, Key384BitLength);

                byte[] hash2B = isRevision5 ? sha256.ComputeHash(memory) :
                    Algorithm2B(
                    memory,
                    passwordBytes,
                    u,
                    aes,
                    sha256,
                    sha384,
                    sha512);
                // The 32-byte hash is the AES-256 key; with no padding, the 32 bytes of OE decrypt
                // to exactly two blocks.
                aes.Initialize(CipherMode.CBC, PaddingMode.None, hash2B, zeroIV);
                aes.Decrypt(oe.Value.Array, oe.Value.Offset, Key256BitLength, output);
            }
            else
            {
                byte[] memory = new byte[passwordBytes.Length + KeySaltLength];
                int offset = 0;
                offset += Block.Copy(passwordBytes, 0, memory, offset, passwordBytes.Length);
                offset += Block.Copy(u.Value.Array, u.Value.Offset + Key256BitLength + KeySaltLength, memory, offset, KeySaltLength);
                byte[] hash2B = isRevision5 ? sha256.ComputeHash(memory) :
                    Algorithm2B(
                    memory,
                    passwordBytes,
                    null,
                    aes,
                    sha256,
                    sha384,
                    sha512);
                aes.Initialize(CipherMode.CBC, PaddingMode.None, hash2B, zeroIV);
                aes.Decrypt(ue.Value.Array, ue.Value.Offset, Key256BitLength, output);
            }
            return output;
        }


        /// <summary>
        /// Iterated hash for revisions after 5, starting from SHA-256 of input. Each round repeats
        /// password, K and, for owner hashes, the 48-byte U 64 times. It AES-128-CBC-encrypts that
        /// with key K[0..16) and IV K[16..32), then hashes the ciphertext to give the next K. The
        /// result is the first 32 bytes of the final K.
        /// </summary>
        private static byte[] Algorithm2B(
            byte[] input,
            byte[] password,
            PdfString u,
            Aes aes,
            SHA256 sha256,
            SHA384 sha384,
            SHA512 sha512
            )
        {
            byte[] K = sha256.ComputeHash(input);
            // Sized for the longest K (64 bytes); e.g. a 10-byte password without U gives (10 + 64
            // + 0) * 64 = 4736 bytes.
            byte[] memory = new byte[(password.Length + Key512BitLength + (u != null ? Key384BitLength : 0)) * Key512BitLength];
            byte[] extraBuffer = new byte[memory.Length];
            byte[] aesKey = new byte[AesBlockSize];
            byte[] aesIv = new byte[AesBlockSize];

            // Length of K when memory was last filled; 0 forces a full fill in the first round.
            int prevKLength = 0;

            int i = 0;
            int encryptedDataLength;

            do
            {
                int offset = 0;
                // Password and U never change between rounds, so if K keeps its length only K is
                // rewritten in place; a length change shifts every repetition and needs a full
                // refill.
                if (K.Length != prevKLength)
                {
                    for (int j = 0; j < 64; j++)
                    {
                        offset += Block.Copy(password, 0, memory, offset, password.Length);
                        offset += Block.Copy(K, 0, memory, offset, K.Length);
                        offset += (u != null ? u.Value.BlockCopy(memory, offset, Key384BitLength) : 0);
                    }
                }
                else
                {
                    for (int j = 0; j < 64; j++)
                    {
                        offset += password.Length;
                        offset += Block.Copy(K, 0, memory, offset, K.Length);
                        offset += (u != null ? Key384BitLength : 0);
                    }
                }
                Block.Copy(K, 0, aesKey, 0, AesBlockSize);
                Block.Copy(K, AesBlockSize, aesIv, 0, AesBlockSize);
                aes.Initialize(CipherMode.CBC, PaddingMode.None, aesKey, aesIv);
                // The filled length is 64 times one repetition, so it is a multiple of the 16-byte
                // AES block, as PaddingMode.None requires.
                encryptedDataLength = aes.Encrypt(memory, 0, offset, extraBuffer);

                HashAlgorithm cipher = null;
                // The first 16 ciphertext bytes, read as one number through Block.Reverse and
                // BigInteger, pick the next hash by remainder mod 3: 0 SHA-256, 1 SHA-384, 2
                // SHA-512.
                switch (new BigInteger(Block.Reverse(extraBuffer, AesBlockSize)).RemainderOfDivisionBy3())
                {
                    case 0:
                        cipher = sha256;
                        break;
                    case 1:
                        cipher = sha384;
                        break;
                    case 2:
                        cipher = sha512;
                        break;
                }
                // Recorded before K is replaced so the next round can detect a length change.
                prevKLength = K.Length;
                K = cipher.ComputeHash(extraBuffer, 0, encryptedDataLength);

                // The loop test uses the last ciphertext byte of this round. After round 64 it
                // continues only if that byte exceeds 32, and after round 70 only if it exceeds
                // 38. Fewer than 64 rounds are never run.
                ++i;
            }
            while (i < 64 || extraBuffer[encryptedDataLength - 1] > i - 32);

            // SHA-384 and SHA-512 results are cut to 32 bytes.
            return K.Length == 32 ? K : Block.Resize(K, 32);
        }

        /// <summary>
        /// Computes the legacy O value. The padded owner password is MD5-hashed, rehashed 50 times
        /// from revision 3 and truncated to length bytes to make an RC4 key. With userPassword
        /// null, that key is returned, as Algorithm7 needs. Otherwise the padded user password is
        /// RC4-encrypted with the key and, from revision 3, passed through 19 more times, giving 32
        /// bytes.
        /// </summary>
        public static byte[] Algorithm3(string ownerPassword,
            string userPassword,
            double r,
            int length,
            MD5 md5,
            RC4 rc4)
        {
            byte[] tempBytes = new byte[PasswordBufferLength];
            // A null owner password falls back to the user password.
            PadOrTruncatePassword(ownerPassword ?? userPassword, tempBytes);
            md5.Initialize();
            byte[] hash = md5.ComputeHash(tempBytes);
            if (r >= 3) { hash = md5.RecomputeHash(hash, RecomputeHashIterations); }
            if (length < 16) { hash = Block.Resize(hash, length); }
            if (userPassword == null) { return hash; }
            PadOrTruncatePassword(userPassword, tempBytes);
            rc4.Key = hash; rc4.Transform(tempBytes);
            // ReEncrypt overwrites hash with modified keys, so it no longer holds the derived key
            // afterwards.
            if (r >= 3) { rc4.ReEncrypt(hash, tempBytes, ReEncryptRC4Iterations); }
            return tempBytes;
        }

        /// <summary>
        /// Revision 2 U value: the 32-byte padding string RC4-encrypted under the Algorithm2 key.
        /// </summary>
        public static byte[] Algorithm4(string userPassword,
            PdfString o,
            int p,
            PdfString documentId,
            double r,
            bool encryptMetadata,
            int length,
            MD5 md5,
            RC4 rc4)
        {

            byte[] hash = Algorithm2(
                userPassword,
                o,
                p,
                documentId,
                r,
                encryptMetadata,
                length,
                md5
                );

            rc4.Key = hash;
            byte[] output = new byte[PasswordBufferLength];
            rc4.Transform(paddingString, 0, output, 0, PasswordBufferLength);
            return output;
        }

        /// <summary>
        /// U value for revision 3 and later: MD5 of the padding string followed by the document ID,
        /// encrypted in 20 RC4 passes under Algorithm2-based keys. The 16-byte result goes at the
        /// front of a 32-byte array, and the rest of that array is random filler.
        /// </summary>
        public static byte[] Algorithm5(string userPassword,
            PdfString o,
            int p,
            PdfString documentId,
            double r,
            bool encryptMetadata,
            int length,
            MD5 md5,
            RC4 rc4)
        {

            byte[] hash_2 = Algorithm2(
                userPassword,
                o,
                p,
                documentId,
                r,
                encryptMetadata,
                length,
                md5);

            // Resets MD5 after Algorithm2 used it.
            md5.Initialize();
            byte[] hash_7 = Block.Resize(paddingString, paddingString.Length + documentId.Length); // Resize also clones.
            documentId.Value.BlockCopy(hash_7, paddingString.Length);
            hash_7 = md5.ComputeHash(hash_7);

            rc4.Key = hash_2;
            rc4.Transform(hash_7);
            // ReEncrypt overwrites hash_2 with XOR-modified key bytes, so hash_2 is not the file
            // key afterwards.
            rc4.ReEncrypt(hash_2, hash_7, ReEncryptRC4Iterations);

            byte[] buffer_7 = new byte[PasswordBufferLength];
            // Only the first 16 bytes take part in the later comparison, so the tail is filled
            // with random bytes.
            new Random().NextBytes(buffer_7);
            Block.Copy(hash_7, 0, buffer_7, 0, hash_7.Length);
            return buffer_7;
        }

        /// <summary>
        /// Checks a legacy user password by recomputing U (Algorithm4 for revision 2, Algorithm5
        /// otherwise) and comparing it with the stored U.
        /// </summary>
        public static bool Algorithm6(string userPassword,
            PdfString o,
            int p,
            PdfString documentId,
            double r,
            bool encryptMetadata,
            int length,
            MD5 md5,
            RC4 rc4, PdfString u)
        {
            byte[] check;
            if (r == 2)
            {
                check = Algorithm4(
                    userPassword,
                    o,
                    p,
                    documentId,
                    r,
                    encryptMetadata,
                    length,
                    md5,
                    rc4);
            }
            else
            {
                check = Algorithm5(
                    userPassword,
                    o,
                    p,
                    documentId,
                    r,
                    encryptMetadata,
                    length,
                    md5,
                    rc4);
            }
            // From revision 3 on only the first 16 bytes are compared
            ByteArraySegment uSegment = u.Value;
            return uSegment.BlockEquals(check, 0, r >= 3 ? 16 : check.Length);
        }

        /// <summary>
        /// Checks a legacy owner password. The Algorithm3 key decrypts O with one RC4 pass for
        /// revision 2, or with 20 passes using keys XORed with 19 down to 0. The decrypted bytes
        /// before the padding are decoded as PDFDocEncoding, returned through userPassword and
        /// checked with Algorithm6. If they can't be decoded, userPassword is null and the check
        /// fails.
        /// </summary>
        public static bool Algorithm7(string ownerPassword,
            double r,
            int length,
            MD5 md5,
            RC4 rc4,
            PdfString o,
            int p,
            PdfString documentId,
            bool encryptMetadata,
            PdfString u,
            out string userPassword)
        {
            byte[] ownerHash = Algorithm3(
                ownerPassword,
                null,
                r,
                length,
                md5,
                rc4);


            byte[] password = o.Value.ToArray();
            if (r == 2)
            {
                rc4.Key = ownerHash;
                rc4.Transform(password);
            }
            else
            {
                rc4.ReDecrypt(ownerHash, password, ReEncryptRC4Iterations);
            }

            // With no padding suffix, all decrypted bytes count as the password.
            int paddingStart = FindPaddingString(password);
            if (PdfEncoding.CanPdfDocDecode(password, 0, paddingStart))
            {
                userPassword = PdfEncoding.PDFDoc.GetString(password, 0, paddingStart);
            }
            else
            {
                userPassword = null;
                return false;
            }

            return Algorithm6(
                userPassword,
                o,
                p,
                documentId,
                r,
                encryptMetadata,
                length,
                md5,
                rc4,
                u);
        }

        /// <summary>
        /// Builds U and UE for the 256-bit scheme from 16 random bytes: the first 8 are the
        /// validation salt and the last 8 the key salt. U is the Algorithm2B hash of password plus
        /// validation salt, followed by both salts, 48 bytes. UE is the file key AES-256-CBC
        /// encrypted with a zero IV under the hash of password plus key salt.
        /// </summary>
        public static byte[] Algorithm8(
            string password,
            byte[] fileEncryptionKey,
            Aes aes,
            SHA256 sha256,
            SHA384 sha384,
            SHA512 sha512,
            RandomNumberGenerator rng,
            out byte[] ueBytes
            )
        {
            byte[] buffer = new byte[16];
            GetRandomBytes(rng, buffer);

            byte[] passwordBytes = ProcessAndTruncateUTF8Password(password);
            byte[] dataToHash = new byte[passwordBytes.Length + KeySaltLength];
            int offset = 0;
            offset += Block.Copy(passwordBytes, 0, dataToHash, offset, passwordBytes.Length);
            offset += Block.Copy(buffer, 0, dataToHash, offset, KeySaltLength);

            byte[] hash2B = Algorithm2B(
                dataToHash,
                passwordBytes,
                null,
                aes,
                sha256,
                sha384,
                sha512);

            byte[] hash = new byte[Key384BitLength];
            int count = 0;
            count += Block.Copy(hash2B, 0, hash, count, hash2B.Length);
            count += Block.Copy(buffer, 0, hash, count, buffer.Length);

            // Overwrites the validation salt in dataToHash with the key salt, reusing the buffer.
            Block.Copy(buffer, KeySaltLength, dataToHash, passwordBytes.Length, KeySaltLength);
            hash2B = Algorithm2B(
                dataToHash,
                passwordBytes,
                null,
                aes,
                sha256,
                sha384,
                sha512);

            ueBytes = new byte[Key256BitLength];
            aes.Initialize(CipherMode.CBC, PaddingMode.None, hash2B, zeroIV);
            // With no padding, the file key length must be a multiple of 16; a 32-byte key fills
            // UE exactly.
            aes.Encrypt(fileEncryptionKey, 0, fileEncryptionKey.Length, ueBytes);

            return hash;
        }

        /// <summary>
        /// Same as Algorithm8 but for O and OE: the 48-byte U is appended to every hashed input and
        /// passed to Algorithm2B, so U must already be computed.
        /// </summary>
        public static byte[] Algorithm9(string password,
            byte[] fileEncryptionKey,
            PdfString u,
            Aes aes,
            SHA256 sha256,
            SHA384 sha384,
            SHA512 sha512,
            RandomNumberGenerator rng,
            out byte[] oeBytes
            )
        {
            byte[] buffer = new byte[16];
            GetRandomBytes(rng, buffer);

            byte[] passwordBytes = ProcessAndTruncateUTF8Password(password);
            byte[] dataToHash = new byte[passwordBytes.Length + KeySaltLength + Key384BitLength];
            int offset = 0;
            offset += Block.Copy(passwordBytes, 0, dataToHash, offset, passwordBytes.Length);
            offset += Block.Copy(buffer, 0, dataToHash, offset, KeySaltLength);
            // dataToHash leaves room for exactly 48 bytes of U.
            offset += u.Value.BlockCopy(dataToHash, offset);

            byte[] hash2B = Algorithm2B(
                dataToHash,
                passwordBytes,
                u,
                aes,
                sha256,
                sha384,
                sha512);

            byte[] hash = new byte[Key384BitLength];
            int count = 0;
            count += Block.Copy(hash2B, 0, hash, count, hash2B.Length);
            count += Block.Copy(buffer, 0, hash, count, buffer.Length);

            // Using dataToHash as buffer
            // Not resetting entire buffer
            Block.Copy(buffer, KeySaltLength, dataToHash, passwordBytes.Length, KeySaltLength);
            // U stays after the key salt, so this hash covers password, key salt and U.
            hash2B = Algorithm2B(
                dataToHash,
                passwordBytes,
                u,
                aes,
                sha256,
                sha384,
                sha512);

            oeBytes = new byte[Key256BitLength];
            aes.Initialize(CipherMode.CBC, PaddingMode.None, hash2B, zeroIV);
            aes.Encrypt(fileEncryptionKey, 0, fileEncryptionKey.Length, oeBytes);

            return hash;
        }

        /// <summary>
        /// Builds the 16-byte Perms value and encrypts it as one AES-ECB block under the file key.
        /// Bytes 0 to 3 hold P via Block.FromInt32, bytes 4 to 7 are 0xFF and byte 8 is 'T' or 'F'
        /// for metadata encryption. Bytes 9 to 11 are the marker letters and bytes 12 to 15 stay
        /// random.
        /// </summary>
        public static byte[] Algorithm10(byte[] fileEncryptionKey, int p, bool encryptMetadata, Aes aes)
        {
            byte[] permBytes = new byte[16];
            new Random().NextBytes(permBytes);
            Block.Copy(Block.FromInt32(p), 0, permBytes, 0, 4);
            permBytes[4] = 255;
            permBytes[5] = 255;
            permBytes[6] = 255;
            permBytes[7] = 255;
            permBytes[8] = encryptMetadata ? (byte)'T' : (byte)'F';
            permBytes[9] = (byte)'a';
            permBytes[10] = (byte)'d';
            permBytes[11] = (byte)'b';

            byte[] encryptedPerms = new byte[16];
            aes.Initialize(CipherMode.ECB, PaddingMode.None, fileEncryptionKey, zeroIV);
            aes.Encrypt(permBytes, 0, permBytes.Length, encryptedPerms);

            return encryptedPerms;
        }

        /// <summary>
        /// Checks a user password for revisions 5 and later by hashing it with U's validation salt
        /// at offset 32 and comparing with U's first 32 bytes; a U under 48 bytes returns false
        /// instead of throwing.
        /// </summary>
        public static bool Algorithm11(string userPassword, PdfString u, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, bool isRevision5)
        {
            if (u.Length < Key384BitLength)
            {
                return false;
            }
            byte[] passwordBytes = ProcessAndTruncateUTF8Password(userPassword);
            byte[] buffer = new byte[passwordBytes.Length + KeySaltLength];
            int offset = 0;
            offset += Block.Copy(passwordBytes, 0, buffer, offset, passwordBytes.Length);
            offset += Block.Copy(u.Value.Array, u.Value.Offset + Key256BitLength, buffer, offset, KeySaltLength);
            byte[] hash2B = isRevision5 ? sha256.ComputeHash(buffer) : Algorithm2B(
                    buffer,
                    passwordBytes,
                    null,
                    aes,
                    sha256,
                    sha384,
                    sha512
                );

            return u.Value.BlockEquals(hash2B, 0, Key256BitLength);
        }

        /// <summary>
        /// Owner counterpart of Algorithm11: hashes the password, O's validation salt at offset 32
        /// and the 48 bytes of U, and compares with O's first 32 bytes.
        /// </summary>
        public static bool Algorithm12(string ownerPassword, PdfString o, PdfString u, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, bool isRevision5)
        {
            if (o.Length < Key384BitLength || u.Length < Key384BitLength)
            {
                return false;
            }
            byte[] passwordBytes = ProcessAndTruncateUTF8Password(ownerPassword);
            byte[] buffer = new byte[passwordBytes.Length + KeySaltLength + Key384BitLength];
            int offset = 0;
            offset += Block.Copy(passwordBytes, 0, buffer, offset, passwordBytes.Length);
            offset += Block.Copy(o.Value.Array, o.Value.Offset + Key256BitLength, buffer, offset, KeySaltLength);
            offset += u.Value.BlockCopy(buffer, offset, Key384BitLength);
            byte[] hash2B = isRevision5 ? sha256.ComputeHash(buffer) : Algorithm2B(
                    buffer,
                    passwordBytes,
                    u,
                    aes,
                    sha256,
                    sha384,
                    sha512
                );

            return o.Value.BlockEquals(hash2B, 0, Key256BitLength);
        }

        /// <summary>
        /// Verifies Perms once the file key is known. It decrypts the first block with AES-ECB and
        /// requires the marker letters in bytes 9 to 11, P in bytes 0 to 3 (read with
        /// Block.ToInt32, matching Algorithm10) and byte 8 matching encryptMetadata. Bytes 4 to 7
        /// and 12 to 15 are not checked.
        /// </summary>
        public static bool Algorithm13(byte[] fileEncryptionKey, PdfString perms, int p, bool encryptMetadata, Aes aes)
        {
            if (perms.Length < AesBlockSize)
            {
                return false;
            }
            byte[] output = new byte[16];
            aes.Initialize(CipherMode.ECB, PaddingMode.None, fileEncryptionKey, zeroIV);
            aes.Decrypt(perms.Value.Array, perms.Value.Offset, AesBlockSize, output);
            if (output[9] != (byte)'a')
            {
                return false;
            }
            if (output[10] != (byte)'d')
            {
                return false;
            }
            if (output[11] != (byte)'b')
            {
                return false;
            }
            if (Block.ToInt32(output, 0) != p)
            {
                return false;
            }
            if (output[8] != (encryptMetadata ? (byte)'T' : (byte)'F'))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fills the whole buffer from the supplied generator.
        /// </summary>
        internal static void GetRandomBytes(RandomNumberGenerator rng, byte[] buffer)
        {
            rng.GetBytes(buffer);
        }

        /// <summary>
        /// Fills the 32-byte legacy buffer. At most 32 characters are PDFDoc-encoded at the start,
        /// and the rest comes from the front of the padding string. For example, a password
        /// encoding to 5 bytes is followed by the first 27 padding bytes.
        /// </summary>
        private static void PadOrTruncatePassword(string password, byte[] buffer)
        {
            if (password.Length > PasswordBufferLength)
            {
                password = password.Substring(0, PasswordBufferLength);
            }
            int r = PdfEncoding.PDFDoc.GetBytes(password, buffer, 0);
            if (r < PasswordBufferLength)
            {
                Block.Copy(paddingString, 0, buffer, r, PasswordBufferLength - r);
            }
        }

        // Process first, then truncate, so the truncated string is correctly encoded
        private static byte[] ProcessAndTruncateUTF8Password(string password)
        {
            // A null password becomes an empty array, so the 256-bit hashes then cover only salts
            // and U.
            if (password == null)
            {
                return Empty<byte>.Array;
            }
            password = ProcessUTF8Password(password);
            byte[] passwordBytes = ((IPdfEncoding)PdfEncoding.UTF8).GetBytes(password);
            // Truncation counts bytes, so a multi-byte character at the 127-byte boundary can be
            // split.
            if (passwordBytes.Length > Utf8MaxPasswordBytes)
            {
                passwordBytes = Block.Resize(passwordBytes, Utf8MaxPasswordBytes);
            }
            return passwordBytes;
        }

        /// <summary>
        /// Returns the value unchanged, so passwords that differ only in Unicode form produce
        /// different bytes.
        /// </summary>
        private static string ProcessUTF8Password(string value)
        {
            // specs say should use SASLPrep but since it's almost impossible 
            // to find a decent soft that supports SASLPrep 
            // we recomend sticking to characters already supported as-is if you need compatibility with all pdf readers out there!
            return value; 
        }

        /// <summary>
        /// Hashes the first count bytes of the previous digest iterationCount times; after the
        /// first round the input is a 16-byte digest, so count can't usefully exceed 16.
        /// </summary>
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
        /// Runs RC4 over buffer iterationCount times, pass i using the original key bytes XORed
        /// with i. The key array is overwritten and ends as the original XOR iterationCount; temp
        /// keeps the original.
        /// </summary>
        private static void ReEncrypt(this RC4 rc4, byte[] key, byte[] buffer, int iterationCount)
        {
            byte[] temp = Block.Clone(key);
            for (int i = 1; i <= iterationCount; i++)
            {
                for (int j = 0; j < key.Length; j++)
                {
                    key[j] = (byte)(temp[j] ^ i);
                }
                rc4.Key = key;
                rc4.Transform(buffer);
            }
        }

        /// <summary>
        /// Undoes Algorithm3's passes by running i from iterationCount down to 0. That is
        /// iterationCount + 1 passes, the last with the unmodified key, and it works because RC4
        /// encrypts and decrypts with the same transform. The key array ends equal to its original
        /// bytes.
        /// </summary>
        private static void ReDecrypt(this RC4 rc4, byte[] key, byte[] buffer, int iterationCount)
        {
            byte[] temp = Block.Clone(key);
            for (int i = iterationCount; i >= 0; i--)
            {
                for (int j = 0; j < key.Length; j++)
                {
                    key[j] = (byte)(temp[j] ^ i);
                }
                rc4.Key = key;
                rc4.Transform(buffer);
            }
        }

        /// <summary>
        /// Returns the first index from which the rest of value matches the start of the padding
        /// string, or value.Length if none; e.g. 5 password bytes plus 27 padding bytes returns 5.
        /// </summary>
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
        /// Compares only the tail from offset, so a final byte equal to the padding's first byte
        /// already counts as a match.
        /// </summary>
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

        /// <summary>
        /// Fixed 32 bytes used to pad legacy passwords and as input to Algorithm4 and Algorithm5.
        /// </summary>
        private static readonly byte[] paddingString = new byte[]
        {
            0x28, 0xBF, 0x4E, 0x5E, 0x4E, 0x75, 0x8A, 0x41, 0x64, 0x00, 0x4E,
            0x56, 0xFF, 0xFA, 0x01, 0x08, 0x2E, 0x2E, 0x00, 0xB6, 0xD0, 0x68,
            0x3E, 0x80, 0x2F, 0x0C, 0xA9, 0xFE, 0x64, 0x53, 0x69, 0x7A
        };

        /// <summary>
        /// All-zero IV for the CBC key encryption; ECB mode ignores it.
        /// </summary>
        private static readonly byte[] zeroIV = new byte[AesBlockSize];
    }
}

namespace RalsaLin.Office.Pdf.Security
{
    /// <summary>
    /// Exposes the catalog's Perms entries DocMDP, UR3 and UR as PdfSignature objects.
    /// </summary>
    internal sealed class PdfPermissions : PdfObject
    {
        //Use this to access Perms/DocMDP/UR3, no locking, just do everything sequentially

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo PermsEntryInfo = new PdfDictionaryEntryInfo("Perms", PdfValueTypes.Dictionary, 83, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);

        /// <summary>
        /// DocMDP is flagged Indirect, while UR3 and UR are Optional.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DocMDPEntryInfo = new PdfDictionaryEntryInfo("DocMDP", PdfValueTypes.Dictionary, 485, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo UR3EntryInfo = new PdfDictionaryEntryInfo("UR3", PdfValueTypes.Dictionary, 485, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo UREntryInfo = new PdfDictionaryEntryInfo("UR", PdfValueTypes.Dictionary, -741, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        /// <summary>
        /// The owning document; every read and write goes through its catalog.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDocument document;


        internal PdfPermissions(PdfDocument document)
        {
            this.document = document;
        }

        /// <summary>
        /// Both resolve to the live Perms dictionary, so they are null while the catalog has none.
        /// </summary>
        internal override PdfDictionary Dictionary { get { return Perms; } }
        internal override PdfBasicCollection Source { get { return Perms; } }

        private PdfDictionary Perms
        {
            get
            {
                // A non-dictionary value under Perms makes this cast throw; an absent entry gives
                // null.
                return (PdfDictionary)document.CatalogDictionary[PermsEntryInfo];
            }
            set
            {
                document.CatalogDictionary[PermsEntryInfo] = value;
            }
        }

        /// <summary>
        /// Null when Perms or DocMDP is absent; otherwise the signature attached to the dictionary,
        /// created on first access. The setter stores the indirect parent, so a dictionary without
        /// one clears the entry.
        /// </summary>
        public PdfSignature DocMPD
        {
            get
            {
                return ((PdfDictionary)Get(DocMDPEntryInfo))?.GetOrCreateAttachedObject<PdfSignature>();
            }
            set
            {
                Set(DocMDPEntryInfo, value?.Dictionary.IndirectParent);//Never use IndirectOrSelf here
            }
        }

        public PdfSignature UR3
        {
            get
            {
                return ((PdfDictionary)Get(UR3EntryInfo))?.GetOrCreateAttachedObject<PdfSignature>();
            }
            set
            {
                // Null clears the entry through Set.
                Set(UR3EntryInfo, value?.Dictionary.IndirectOrSelf);
            }
        }

        public PdfSignature UR
        {
            get
            {
                return ((PdfDictionary)Get(UREntryInfo))?.GetOrCreateAttachedObject<PdfSignature>();
            }
            set
            {
                Set(UREntryInfo, value?.Dictionary.IndirectOrSelf);
            }
        }

        /// <summary>
        /// Returns null without creating Perms when the catalog has none.
        /// </summary>
        private PdfBasicObject Get(PdfDictionaryEntryInfo entryInfo)
        {
            PdfDictionary perms = Perms;
            if (perms == null)
            {
                return null;
            }
            return perms[entryInfo];
        }

        /// <summary>
        /// Null removes the entry and drops Perms from the catalog once it becomes empty; a
        /// non-null value creates Perms on demand.
        /// </summary>
        private void Set(PdfDictionaryEntryInfo entryInfo, PdfBasicObject value)
        {
            if (value == null)
            {
                PdfDictionary permsl = Perms;
                if (permsl == null)
                {
                    return;
                }
                // The emptiness check runs only if the key was present, so an already empty Perms
                // is left in place.
                if (permsl.Remove(entryInfo.Key) && permsl.Count == 0)
                {
                    document.CatalogDictionary.Remove(PermsEntryInfo.Key);
                }
            }
            else
            {
                PdfDictionary permsl = Perms;
                if (permsl == null)
                {
                    // The new dictionary is stored in the catalog first, then receives the entry.
                    Perms = permsl = PdfDictionary.Create(1);
                }
                permsl[entryInfo] = value;
            }
        }
    }

    /// <summary>
    /// Thrown by Algorithm2A when the encryption dictionary entries are too short.
    /// </summary>
    internal sealed class InvalidPdfPasswordException : PdfException
    {
        internal InvalidPdfPasswordException(string message) :
            base(message, null)
        {
        }
    }
}
