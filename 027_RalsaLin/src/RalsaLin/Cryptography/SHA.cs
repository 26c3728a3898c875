/*
 * SHA-1 helpers for deriving keys from hashes and passwords. HashPassword only concatenates the
 * salt with the password's UTF-16LE bytes, and SHA1Hash(salt, password) hashes that concatenation.
 * The int overloads put a four-byte counter before or after a hash in a 24-byte buffer and hash
 * that, which lets callers chain iterations or number blocks.
 */
using System;
using System.Security.Cryptography;
using System.Text;
namespace RalsaLin.Cryptography
{
    internal sealed class SHA
    {
        private int keySize = 128;
        private int verifierHashSize = 20;
        /// <summary>
        /// XORs the hash into a 64-byte block of 0x36, leaving bytes past the hash at 0x36, and
        /// takes SHA-1 of it. With the field values 20 and 128, 20 &gt; 128 / 8 = 16, so this
        /// 20-byte digest is what is returned.
        /// </summary>
        public byte[] DeriveKey(byte[] hashValue)
        {
            byte[] buf1 = new byte[64];
            for (int i = 0; i < buf1.Length; i++)
            {
                buf1[i] = (byte)(i < hashValue.Length ? 0x36 ^ hashValue[i] : 0x36);
            }
            byte[] buf1Result = SHA1Hash(buf1);
            if (this.verifierHashSize > this.keySize / 8)
            {
                return buf1Result;
            }
            for (int i = 0; i < buf1.Length; i++)
            {
                buf1[i] = (byte)(i < hashValue.Length ? 0x5C ^ hashValue[i] : 0x5C);
            }
            byte[] buf2Result = SHA1Hash(buf1);
            byte[] generatedEncKey = new byte[buf1Result.Length + buf2Result.Length];
            Array.Copy(buf1Result, 0, generatedEncKey, 0, buf1Result.Length);
            Array.Copy(buf1Result, 0, generatedEncKey, buf1Result.Length, buf2Result.Length);
            return generatedEncKey;
        }
        public static byte[] SHA1Hash(byte[] salt, string password)
        {
            byte[] passwordHash = HashPassword(salt, password);
            return SHA1Hash(passwordHash);
        }
        public static byte[] HashPassword(byte[] salt, string password)
        {
            byte[] passwordBytes = Encoding.Unicode.GetBytes(password);
            byte[] passwordHash = new byte[salt.Length + passwordBytes.Length];
            Array.Copy(salt, passwordHash, salt.Length);
            Array.Copy(passwordBytes, 0, passwordHash, salt.Length, passwordBytes.Length);
            return passwordHash;
        }
        /// <summary>
        /// Hashes iterator followed by hashBuf. The 24 bytes fit a 4-byte counter plus a 20-byte
        /// SHA-1 value. A shorter hashBuf leaves trailing zero bytes that are hashed too, and a
        /// longer one makes Array.Copy throw. BitConverter writes the counter in the machine's byte
        /// order.
        /// </summary>
        public static byte[] SHA1Hash(int iterator, byte[] hashBuf)
        {
            byte[] buf = new byte[24];
            Array.Copy(BitConverter.GetBytes(iterator), buf, 4);
            Array.Copy(hashBuf, 0, buf, 4, hashBuf.Length);
            return SHA1Hash(buf);
        }
        /// <summary>
        /// Uses the reversed layout, hashBuf then the 4-byte block number, so a 20-byte hashBuf
        /// fills the buffer exactly.
        /// </summary>
        public static byte[] SHA1Hash(byte[] hashBuf, int block)
        {
            byte[] buf = new byte[24];
            Array.Copy(hashBuf, buf, hashBuf.Length);
            var blockBytes = BitConverter.GetBytes(block);
            Array.Copy(blockBytes, 0, buf, hashBuf.Length, 4);
            return SHA1Hash(buf);
        }
        public static byte[] SHA1Hash(byte[] inputBuffer)
        {
            using (SHA1 sha = SHA1.Create())
            {
                return (sha.ComputeHash(inputBuffer));
            }
        }
    }
}
