/*
 * Lets BouncyCastle's signing and verification pipelines run on a digital id. The signature
 * algorithm identifier is computed once in the constructor from the id, key info, hash name and
 * padding, and both AlgorithmDetails properties return that same object. Each CreateCalculator
 * call builds a fresh signer through the id and wraps it in a DefaultSignatureCalculator. The only
 * difference between signing and verifying is the forSigning flag.
 */
using System.Diagnostics;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Operators;

namespace RalsaLin.Cryptography.Impl.BouncyCastle
{
    internal sealed class SignatureVerifierFactoryBouncyCastleDigitalId : ISignatureFactory, IVerifierFactory
    {
        private readonly BouncyCastleDigitalId digitalId;
        private readonly SubjectPublicKeyInfo subjectPublicKeyInfo;
        private readonly string hashAlgorithm;
        private readonly object rsaSignaturePadding;
        private readonly AlgorithmIdentifier algorithmIdentifier;

        public SignatureVerifierFactoryBouncyCastleDigitalId(BouncyCastleDigitalId digitalId, SubjectPublicKeyInfo subjectPublicKeyInfo, string hashAlgorithm, object rsaSignaturePadding)
        {
            this.digitalId = digitalId;
            this.subjectPublicKeyInfo = subjectPublicKeyInfo;
            this.hashAlgorithm = hashAlgorithm;
            this.rsaSignaturePadding = rsaSignaturePadding;
            // The identifier is fixed at construction. It may be null when the public-key OID is
            // not one the helper recognizes.
            algorithmIdentifier = BouncyCastleHelpers.CreateSignatureAlgorithmIdentifier(digitalId, subjectPublicKeyInfo, hashAlgorithm, rsaSignaturePadding);
        }

        private ISigner CreateSigner(bool forSigning)
        {
            // The signer's algorithm name is derived from the cached identifier, so it always
            // matches the reported AlgorithmDetails.
            return digitalId.CreateSigner(forSigning, subjectPublicKeyInfo, hashAlgorithm, rsaSignaturePadding, BouncyCastleHelpers.GetSignatureAlgorithmBouncyCastleName(algorithmIdentifier));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object ISignatureFactory.AlgorithmDetails => algorithmIdentifier;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IVerifierFactory.AlgorithmDetails => algorithmIdentifier;

        IStreamCalculator ISignatureFactory.CreateCalculator()
        {
            return new DefaultSignatureCalculator(CreateSigner(forSigning: true));
        }

        IStreamCalculator IVerifierFactory.CreateCalculator()
        {
            return new DefaultSignatureCalculator(CreateSigner(forSigning: false));
        }
    }
}
