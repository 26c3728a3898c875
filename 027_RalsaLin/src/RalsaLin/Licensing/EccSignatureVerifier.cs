// Written from its caller (SignatureVerifier, which hands over to it where the platform has no CNG,
// as under Mono): the same check of a licence key's ECDSA P-256 signature, done with BouncyCastle.
// It only verifies; without a key signed by the product's maker nothing passes it.
using System;
using System.IO;
using System.Text;
using Org.BouncyCastle.Asn1.Nist;
using Org.BouncyCastle.Crypto.Digests;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Crypto.Signers;
using Org.BouncyCastle.Math;

namespace RalsaLin.Licensing.Ecc
{
    internal static class EccSignatureVerifier
    {
        private const string PublicKey = "IGTj5fnJc5wIeoub9ZkjZMpK21mNA1tU5k/ATtPka0lHIGVjywokrgVI3/AKhNmtcsTq+4v/suEbAElXEI2D8EtXAA==";

        /// <summary>Whether the signature (raw R and S, base64) is that of the UTF-8 text's SHA-256 hash under the public key.</summary>
        public static bool Verify(string text, string signatureString)
        {
            byte[] signature;
            try
            {
                signature = Convert.FromBase64String(signatureString);
            }
            catch (FormatException)
            {
                return false;
            }
            if (signature.Length == 0 || signature.Length % 2 != 0)
                return false;

            byte[] x, y;
            using (var keyStream = new MemoryStream(Convert.FromBase64String(PublicKey)))
            {
                x = keyStream.ReadArray();
                y = keyStream.ReadArray();
            }

            var curve = NistNamedCurves.GetByName("P-256");
            var domain = new ECDomainParameters(curve.Curve, curve.G, curve.N, curve.H);
            var point = curve.Curve.CreatePoint(new BigInteger(1, x), new BigInteger(1, y));
            var signer = new ECDsaSigner();
            signer.Init(false, new ECPublicKeyParameters(point, domain));

            byte[] data = Encoding.UTF8.GetBytes(text);
            var digest = new Sha256Digest();
            digest.BlockUpdate(data, 0, data.Length);
            byte[] hash = new byte[digest.GetDigestSize()];
            digest.DoFinal(hash, 0);

            int half = signature.Length / 2;
            var r = new BigInteger(1, signature, 0, half);
            var s = new BigInteger(1, signature, half, half);
            return signer.VerifySignature(hash, r, s);
        }
    }
}
