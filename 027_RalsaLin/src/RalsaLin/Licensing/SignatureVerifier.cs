/*
 * Verifies a Base64 ECDSA signature over the UTF-8 bytes of a license text using the embedded
 * public key. It tries the platform's CNG implementation with SHA-256 first and falls back to
 * EccSignatureVerifier when the platform reports that CNG is unsupported. Any other exception
 * propagates to the caller.
 */
using RalsaLin.Licensing.Ecc;
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;


namespace RalsaLin.Licensing
{
    static class SignatureVerifier
    {
        const string PublicKey = "IGTj5fnJc5wIeoub9ZkjZMpK21mNA1tU5k/ATtPka0lHIGVjywokrgVI3/AKhNmtcsTq+4v/suEbAElXEI2D8EtXAA==";
        static readonly byte[] ScngBlobPrefix = { 0x45, 0x43, 0x53, 0x31, 0x20, 0x00, 0x00, 0x00 };

        public static bool Verify(string text, string signatureString)
        {
            var data = Encoding.UTF8.GetBytes(text);

            byte[] signature;
            try
            {
                signature = Convert.FromBase64String(signatureString);
            }
            catch (FormatException)
            {
                // Malformed Base64 counts as a failed verification rather than an error.
                return false;
            }

            try
            {
                // A new key is imported on each call and disposed of when verification finishes.
                using (var publicKey = new ECDsaCng(ImportCngKey(PublicKey)))
                {
                    publicKey.HashAlgorithm = CngAlgorithm.Sha256;
                    return publicKey.VerifyData(data, signature);
                }
            }
            catch (Exception e) when (e is PlatformNotSupportedException || e is NotImplementedException ||
                                      e is NotSupportedException)
            {
                // work around platform issues on mono
                return EccSignatureVerifier.Verify(text, signatureString);
            }
        }

        /// <summary>
        /// The stored key decodes to two length-prefixed arrays, X and then Y, read with ReadArray.
        /// These are appended to a fixed eight-byte header to form the EccPublicBlob layout that
        /// CngKey.Import accepts.
        /// </summary>
        private static CngKey ImportCngKey(string key)
        {
            using (var stream = new MemoryStream())
            {
                stream.Write(ScngBlobPrefix, 0, ScngBlobPrefix.Length);
                using (var keyStream = new MemoryStream(Convert.FromBase64String(key)))
                {
                    var x = keyStream.ReadArray();
                    var y = keyStream.ReadArray();
                    stream.Write(x, 0, x.Length);
                    stream.Write(y, 0, y.Length);
                }
                return CngKey.Import(stream.ToArray(), CngKeyBlobFormat.EccPublicBlob);
            }
        }
    }
}
