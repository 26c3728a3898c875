using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace Torlavo.Fonction_Communes
{
    internal class ClassC : IDisposable
    {
        private bool disposedValue;

        public object Tag;

        private string _str = "<KEY_PLACEHOLDER>";

        private byte[] _pPh = Encoding.ASCII.GetBytes("<SALT_PLACEHOLDER>");

        private byte[] _iv = Encoding.ASCII.GetBytes("<IV_PLACEHOLDER>");

        private byte[] _sKey = Encoding.Default.GetBytes("<SECRET_KEY_PLACEHOLDER>");

        private byte[] _cStr = { 0 };

        private byte[] _pStr = Encoding.Default.GetBytes("<PASSPHRASE_PLACEHOLDER>");

        public void Dispose()
        {
            Dispose(true);
        }

        protected virtual void Dispose(bool disposing)
        {
            disposedValue = true;
        }

        /// <summary>
        /// Encrypt the given string using AES.  The string can be decrypted using 
        /// Decrypt().  The passphrase parameters must match.
        /// Each call draws a new IV, written in base 64 after the encrypted text and a ':'.
        /// </summary>
        /// <param name="t">The text to encrypt.</param>
        /// <param name="p">A passphrase used to generate a key for encryption.</param>
        public string Encrypt(string t, string p)
        {
            if (t == null || t == "" || p == null || p == "") return null;

            try
            {
                byte[] plainBytes = Encoding.UTF8.GetBytes(t);

                // derive secret from your passphrase
                var pdb = new Rfc2898DeriveBytes(p, _pPh);

                // encrypt data using AES256
                using (var aesAlg = new AesManaged() { KeySize = 256, Padding = PaddingMode.PKCS7 })
                using (var encryptor = aesAlg.CreateEncryptor(pdb.GetBytes(aesAlg.KeySize / 8), aesAlg.IV))
                using (var msEncrypt = new MemoryStream())
                using (var csEncrypt = new CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write))
                {
                    csEncrypt.Write(plainBytes, 0, plainBytes.Length);
                    csEncrypt.FlushFinalBlock();
                    return Convert.ToBase64String(msEncrypt.ToArray()) + ":" + Convert.ToBase64String(aesAlg.IV);
                }
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Decrypt the given string.  Assumes the string was encrypted using 
        /// Encrypt(), using an identical passphrase. A string without ':' (written
        /// before the IV was stored with it) is read with the fixed IV.
        /// </summary>
        public string Decrypt(string s, string k)
        {
            if (s == null || s == "" || k == null || k == "") return null;

            try
            {
                var parts = s.Split(':');
                var cipherBytes = Convert.FromBase64String(parts[0]);
                var pdb = new Rfc2898DeriveBytes(k, _pPh);

                using (var aesAlg = new AesManaged() { KeySize = 256, Padding = PaddingMode.PKCS7 })
                using (var decryptor = aesAlg.CreateDecryptor(pdb.GetBytes(aesAlg.KeySize / 8), parts.Length > 1 ? Convert.FromBase64String(parts[1]) : _iv))
                using (var msDecrypt = new MemoryStream(cipherBytes))
                using (var csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                using (var trDecrypt = new StreamReader(csDecrypt))
                {
                    return trDecrypt.ReadToEnd();
                }
            }
            catch
            {
                return null;
            }
        }

        private string Es(string s)
        {
            if (s == null) throw new ArgumentNullException("Il est impossible de crypter une variable a null");
            if (s == "") throw new ArgumentNullException("Il est impossible de crypter une variable vide");

            HashAlgorithm hA = new SHA256Managed();
            var bA = hA.ComputeHash(Encoding.UTF8.GetBytes(s));
            return "X" + Convert.ToBase64String(bA.ToArray());
        }
    }
}
