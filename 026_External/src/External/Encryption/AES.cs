using System.Security.Cryptography;
namespace External.Encryption
{
    internal sealed class AES
    {
        private int keySize;
        internal byte[] AESDecrypt(byte[] data, int index, int count, byte[] key)
        {
            RijndaelManaged rijndaelManaged = new RijndaelManaged();
            rijndaelManaged.Padding = PaddingMode.None;
            rijndaelManaged.KeySize = key.Length * 8;
            rijndaelManaged.Mode = CipherMode.ECB;
            ICryptoTransform cryptoTransform = rijndaelManaged.CreateDecryptor(key, new byte[16]);
            return cryptoTransform.TransformFinalBlock(data, index, count);
        }
        internal byte[] AESEncrypt(byte[] data, byte[] key)
        {
            RijndaelManaged rijndaelManaged = new RijndaelManaged();
            rijndaelManaged.Padding = PaddingMode.None;
            rijndaelManaged.KeySize = 0x80;
            rijndaelManaged.Mode = CipherMode.ECB;
            ICryptoTransform cryptoTransform = rijndaelManaged.CreateEncryptor(key, new byte[16]);
            return cryptoTransform.TransformFinalBlock(data, 0, data.Length);
        }
    }
}
