/*
 * Decrypts and encrypts raw byte buffers with AES in ECB mode without padding, using a key the
 * caller supplies. Each call builds its own transform from a fresh Aes instance and streams the
 * bytes through a CryptoStream over a MemoryStream, so no state is kept between calls.
 */
using System.IO;
using System.Security.Cryptography;

namespace RalsaLin.Office.Cryptography
{
    internal sealed class AES
    {
        int keySize = 128;

        /// <summary>
        /// 使用ＡＥＳ解密．
        /// </summary>
        /// <param name="data">被解密的資料</param>
        /// <param name="index">起始位置</param>
        /// <param name="count">位元組數</param>
        /// <param name="key">金鑰</param>
        /// <returns>解密後的資料</returns>
        internal byte[] AESDecrypt(byte[] data, int index, int count, byte[] key)
        {
            byte[] decryptedData = null;
            ICryptoTransform cryptoTransform;
            using (Aes rijndael = Aes.Create())
            {
                rijndael.Mode = CipherMode.ECB;
                // No padding is added or removed, so the input should be a whole number of 16-byte
                // blocks, and the output is as long as the input.
                rijndael.Padding = PaddingMode.None;
                rijndael.KeySize = this.keySize;
                // ECB takes no IV, so null is passed for it.
                cryptoTransform = rijndael.CreateDecryptor(key, null);
            }

            // Only the slice from index through index+count-1 is read. For example, index 16 and
            // count 32 decrypt bytes 16 to 47.
            using (MemoryStream memoryStream = new MemoryStream(data, index, count))
            {
                using (CryptoStream decryptStream = new CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Read))
                {
                    decryptedData = new byte[count];
                    int total = 0;
                    int read;
                    // Read may return fewer bytes than asked for, so the loop keeps filling from
                    // offset total until count bytes are in or Read returns 0.
                    while (total < decryptedData.Length && (read = decryptStream.Read(decryptedData, total, decryptedData.Length - total)) > 0)
                    {
                        total += read;
                    }
                }
            }

            return decryptedData;
        }
        /// <summary>
        /// 使用ＡＥＳ加密．
        /// </summary>
        /// <param name="data">需要加密的資料</param>
        /// <param name="key">金鑰</param>
        /// <returns>加密後的資料</returns>
        internal byte[] AESEncrypt(byte[] data, byte[] key)
        {
            ICryptoTransform cryptoTransform;
            using (Aes rijndael = Aes.Create())
            {
                rijndael.Mode = CipherMode.ECB;
                rijndael.Padding = PaddingMode.None;
                rijndael.KeySize = this.keySize;
                cryptoTransform = rijndael.CreateEncryptor(key, null);
            }

            using (MemoryStream memoryStream = new MemoryStream())
            {
                using (CryptoStream decryptStream = new CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Write))
                {
                    decryptStream.Write(data, 0, data.Length);
                    // FlushFinalBlock sends the last block through the transform before ToArray is
                    // taken.
                    decryptStream.FlushFinalBlock();
                }
                return memoryStream.ToArray();
            }
        }
    }
}
