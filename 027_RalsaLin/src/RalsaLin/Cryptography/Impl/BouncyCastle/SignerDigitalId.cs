/*
 * A BouncyCastle ISigner that does the hashing itself and hands the final hash to an IDigitalId
 * for external signing or verification. Callers run Init, then Update or BlockUpdate, then
 * GenerateSignature or VerifySignature, which finalize the digest. Init ignores the cipher
 * parameters and only records the mode and resets the digest. For DSA and EC public keys the
 * signature encoding is converted between the external form and BouncyCastle's form using the
 * group order.
 */
using System;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Security;

namespace RalsaLin.Cryptography.Impl.BouncyCastle
{
    internal sealed class SignerDigitalId : ISigner
    {
        private readonly IDigitalId digitalId;
        private readonly AsymmetricKeyParameter publicKey;
        private readonly string hashAlgorithm;
        private readonly object rsaSignaturePadding;
        private readonly IDigest digest;

        private bool forSigning;

        public string AlgorithmName { get; }

        internal SignerDigitalId(IDigitalId digitalId, AsymmetricKeyParameter publicKey, string hashAlgorithm, object rsaSignaturePadding, string signatureAlgorithmName)
        {
            this.digitalId = digitalId;
            this.publicKey = publicKey;
            this.hashAlgorithm = hashAlgorithm;
            this.rsaSignaturePadding = rsaSignaturePadding;
            digest = DigestUtilities.GetDigest(hashAlgorithm);

            // A leading "SHA" gets a hyphen. For example, "SHA256withRSA" becomes
            // "SHA-256withRSA". Other names are kept as given.
            if (signatureAlgorithmName.StartsWith("SHA", StringComparison.Ordinal))
            {
                signatureAlgorithmName = "SHA-" + signatureAlgorithmName.Substring(3);
            }
            AlgorithmName = signatureAlgorithmName;
        }

        public void Init(bool forSigning, ICipherParameters parameters)
        {
            this.forSigning = forSigning;
            Reset();
        }

        public void Reset()
        {
            digest.Reset();
        }

        public void Update(byte input)
        {
            digest.Update(input);
        }

        public void BlockUpdate(byte[] input, int inOff, int length)
        {
            digest.BlockUpdate(input, inOff, length);
        }

        public byte[] GenerateSignature()
        {
            var hash = new byte[digest.GetDigestSize()];

            digest.DoFinal(hash, 0);

            // Some ids expect a DigestInfo structure instead of the bare hash, so the hash is
            // wrapped with the hash algorithm before signing.
            if (digitalId.GenerateDigestInfoForExternal)
            {
                hash = CryptoService.BouncyCastle.GenerateDigestInfo(hashAlgorithm, hash);
            }

            var signature = digitalId.ExternalSignHash(hash, hashAlgorithm, rsaSignaturePadding);

            // Except for delay-sign ids, a DSA or EC signature returned externally is converted to
            // the Standard encoding. The group order's bytes are passed along for sizing.
            if (!digitalId.IsExternalPrivateKeyForDelaySign)
            {
                var dsaParameterN = GetDSAParameterN(publicKey);

                if (dsaParameterN is not null)
                {
                    signature = CryptoService.BouncyCastle.ConvertDSASignatureFormat(signature, dsaParameterN.ToByteArray(), DSASignatureFormat.Standard);
                }
            }

            return signature;
        }

        public bool VerifySignature(byte[] signature)
        {
            var hash = new byte[digest.GetDigestSize()];

            digest.DoFinal(hash, 0);

            if (digitalId.GenerateDigestInfoForExternal)
            {
                hash = CryptoService.BouncyCastle.GenerateDigestInfo(hashAlgorithm, hash);
            }

            var dsaParameterN = GetDSAParameterN(publicKey);

            if (dsaParameterN is not null)
            {
                // This mirrors the signing side: a DSA or EC signature is converted to the Plain
                // encoding before it reaches ExternalVerifyHash.
                signature = CryptoService.BouncyCastle.ConvertDSASignatureFormat(signature, dsaParameterN.ToByteArray(), DSASignatureFormat.Plain);
            }

            return digitalId.ExternalVerifyHash(hash, signature, hashAlgorithm, rsaSignaturePadding);
        }

        /// <summary>
        /// Returns Q for DSA keys and N for EC keys. For RSA and any other key it returns null, and
        /// callers skip the signature format conversion.
        /// </summary>
        private static BigInteger GetDSAParameterN(AsymmetricKeyParameter publicKey)
        {
            switch (publicKey)
            {
                case DsaPublicKeyParameters dsaPublicKeyParameters:
                    return dsaPublicKeyParameters.Parameters.Q;
                case ECPublicKeyParameters ecdsaPublicKeyParameters:
                    return ecdsaPublicKeyParameters.Parameters.N;
                default:
                    return default;
            }
        }
    }
}
