using System;
using System.Security.Cryptography;
namespace External.Encryption
{
    internal sealed class SHA
    {
        private int keySize;
        private int verifierHashSize;
        public byte[] DeriveKey(byte[] hashValue)
        {
            byte[] buffer = SHA1Hash(54, hashValue);
            byte[] buffer2 = SHA1Hash(0x5c, hashValue);
            byte[] buffer3 = new byte[buffer.Length + buffer2.Length];
            Buffer.BlockCopy(buffer, 0, buffer3, 0, buffer.Length);
            Buffer.BlockCopy(buffer2, 0, buffer3, buffer.Length, buffer2.Length);
            return buffer3;
        }
        public static byte[] SHA1Hash(byte[] salt, string password)
        {
            byte[] buffer = HashPassword(salt, password);
            for (int i = 0; i < 50; i++)
            {
                byte[] buffer2 = new byte[buffer.Length + 4];
                Buffer.BlockCopy(BitConverter.GetBytes(i), 0, buffer2, 0, 4);
                Buffer.BlockCopy(buffer, 0, buffer2, 4, buffer.Length);
                buffer = SHA1Hash(buffer2);
            }
            return buffer;
        }
        public static byte[] HashPassword(byte[] salt, string password)
        {
            byte[] bytes = System.Text.Encoding.Unicode.GetBytes(password);
            byte[] buffer2 = new byte[salt.Length + bytes.Length];
            Buffer.BlockCopy(salt, 0, buffer2, 0, salt.Length);
            Buffer.BlockCopy(bytes, 0, buffer2, salt.Length, bytes.Length);
            return new SHA1CryptoServiceProvider().ComputeHash(buffer2);
        }
        public static byte[] SHA1Hash(int iterator, byte[] hashBuf)
        {
            byte[] buffer = new byte[hashBuf.Length + 4];
            Buffer.BlockCopy(BitConverter.GetBytes(iterator), 0, buffer, 0, 4);
            Buffer.BlockCopy(hashBuf, 0, buffer, 4, hashBuf.Length);
            SHA1Managed managed = new SHA1Managed();
            return managed.ComputeHash(buffer);
        }
        public static byte[] SHA1Hash(byte[] hashBuf, int block)
        {
            SHA1Managed managed = new SHA1Managed();
            return managed.ComputeHash(hashBuf);
        }
        public static byte[] SHA1Hash(byte[] inputBuffer)
        {
            SHA1Managed managed = new SHA1Managed();
            return managed.ComputeHash(inputBuffer);
        }
    }
}
