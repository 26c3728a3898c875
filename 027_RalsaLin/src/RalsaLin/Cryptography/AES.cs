using System.IO;
using System.Linq;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography {
    /// <summary>
    /// 패딩 없는 ECB 모드 AES 블록 암호화/복호화.
    /// </summary>
    internal sealed class AES {
        /// <summary>
        /// The key size is fixed at 128 bits, so the key passed to either method is expected to be
        /// 16 bytes.
        /// </summary>
        private int keySize = 128;
        
        internal byte[] AESDecrypt( byte[] data, int index, int count, byte[] key ) {
            byte[] clearContent = null;

            //Uses these options from the AES object to Decrypt the Byte Data Passed In
            // Creates the access for the information to pass through        
            ICryptoTransform icryptoTransform;

            // ECB with no padding means every 16-byte block is transformed on its own and no IV is
            // used, which is why null is passed for it. The input length must be a whole number of
            // blocks.
            using ( Aes aesAlg = Aes.Create() ) {
                aesAlg.Mode = CipherMode.ECB;
                aesAlg.Padding = PaddingMode.None;
                aesAlg.KeySize = this.keySize;

                icryptoTransform = aesAlg.CreateDecryptor( key, null );
            }

            // Decodifica
            using ( MemoryStream msDecrypt = new MemoryStream( data, index, count ) ) {
                // Only the count bytes starting at index are read from the input.
                using ( CryptoStream csEncrypt = new CryptoStream( msDecrypt, icryptoTransform, CryptoStreamMode.Read ) ) {
                    // Place the data in the reader, to be read for decryption
                    clearContent = new byte[ count ];
                    // starts the Decrypting process and places it in a byte array; one Read may
                    // return fewer bytes than asked, so it is repeated until the end
                    int total = 0;
                    int read;
                    while ( total < clearContent.Length && ( read = csEncrypt.Read( clearContent, total, clearContent.Length - total ) ) > 0 ) {
                        total += read;
                    }
                }
            }
            // The result has the length of count.
            return clearContent;
        }

        internal byte[] AESEncrypt( byte[] data, byte[] key ) {
            //Uses these options from the AES object to Encrypts the Byte Data Passed In
            // Creates the access for the information to pass through 
            ICryptoTransform icryptoTransform;

            // The settings are the same as in AESDecrypt, so a block encrypted here can be
            // decrypted there with the same key.
            using ( Aes aesAlg = Aes.Create() ) {
                aesAlg.Mode = CipherMode.ECB;
                aesAlg.Padding = PaddingMode.None;
                aesAlg.KeySize = this.keySize;

                icryptoTransform = aesAlg.CreateEncryptor( key, null );
            }

            // Encodifica
            using ( MemoryStream msEncrypt = new MemoryStream() ) {
                using ( CryptoStream csEncrypt = new CryptoStream( msEncrypt, icryptoTransform, CryptoStreamMode.Write ) ) {
                    // Place the data in the writer
                    csEncrypt.Write( data, 0, data.Length );
                    // With no padding, finishing the final block fails unless data.Length is a
                    // multiple of 16. For example, 32 bytes of input give 32 bytes of output.
                    csEncrypt.FlushFinalBlock();
                }
                // reads the information for putting into the byte array and returning to the source
                return msEncrypt.ToArray();
            }
        }
    }

}
