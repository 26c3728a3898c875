/*
 * Turns digital ids and hash names into BouncyCastle ASN.1 signature algorithm identifiers and
 * names, and wraps platform keys and revocation data so BouncyCastle code can use them. The
 * identifier path takes the public-key algorithm OID from the id's certificate or from the given
 * key info. It resolves the signature OID and then attaches parameters according to the key
 * family. GetSignatureAlgorithmBouncyCastleName later turns such an identifier back into a name
 * string. The key-parameter classes sign an already computed hash with a key held in a
 * CspParameters container or an X509Certificate2. The CRL and OCSP classes parse raw bytes in
 * their constructors, so bad input fails at construction time.
 */
using System;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Principal;
using RalsaLin.Cryptography.X509;
using Org.BouncyCastle.Asn1;
using Org.BouncyCastle.Asn1.Pkcs;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;

namespace RalsaLin.Cryptography.Impl.BouncyCastle
{
    internal static class BouncyCastleHelpers
    {
        public static AlgorithmIdentifier CreateSignatureAlgorithmIdentifier(BouncyCastleDigitalId digitalId, SubjectPublicKeyInfo subjectPublicKeyInfo, string hashAlgorithm, object rsaSignaturePadding)
        {
            // When the id's PrivateKeyCertificatePair has a value, its certificate's key info
            // takes precedence and the subjectPublicKeyInfo argument is used only as the fallback.
            var publicKeyAlgorithmOid = (digitalId.PrivateKeyCertificatePair.Value?.CertificateStructure.SubjectPublicKeyInfo ?? subjectPublicKeyInfo).AlgorithmID.Algorithm.Id;
            // The hash name is converted to its OID before the lookup. The padding object is
            // passed through so that RSA keys can resolve to different signature OIDs for
            // different paddings.
            var signatureAlgorithmOid = SignatureAlgorithmOids.Get(publicKeyAlgorithmOid, HashAlgorithmOids.All.ToValue(hashAlgorithm), rsaSignaturePadding);

            return CreateSignatureAlgorithmIdentifier(publicKeyAlgorithmOid, hashAlgorithm, signatureAlgorithmOid);
        }

        /// <summary>
        /// Returns null for any public-key OID other than the three listed cases, so callers get no
        /// identifier for other key types.
        /// </summary>
        public static AlgorithmIdentifier CreateSignatureAlgorithmIdentifier(string publicKeyAlgorithmOid, string hashAlgorithm, string signatureAlgorithmOid)
        {
            switch (publicKeyAlgorithmOid)
            {
                // For these two key OIDs the identifier carries only the signature OID, with no
                // parameters field at all.
                case "1.2.840.10040.4.1":
                case "1.2.840.10045.2.1":
                    return new AlgorithmIdentifier(new DerObjectIdentifier(signatureAlgorithmOid));
                case "1.2.840.113549.1.1.1":
                    switch (signatureAlgorithmOid)
                    {
                        // The PSS signature OID needs explicit RsassaPssParameters. The hash is
                        // passed as an OID, and the salt length is whatever
                        // HashAlgorithmOids.GetHashSize returns for the same hash name.
                        case "1.2.840.113549.1.1.10":
                            return new AlgorithmIdentifier(new DerObjectIdentifier(signatureAlgorithmOid), CreatePssParameters(HashAlgorithmOids.All.ToValue(hashAlgorithm), HashAlgorithmOids.GetHashSize(hashAlgorithm)));
                    }
                    // Every other signature OID under the RSA key OID is encoded with an explicit
                    // ASN.1 NULL as its parameters.
                    return new AlgorithmIdentifier(new DerObjectIdentifier(signatureAlgorithmOid), DerNull.Instance);
                default:
                    return default;
            }
        }

        /// <summary>
        /// The same hash identifier, with NULL parameters, is used both as the digest and as the
        /// argument of MGF1, so both always use one hash. The last field is the trailer value 1.
        /// </summary>
        private static RsassaPssParameters CreatePssParameters(string hashAlgorithmOid, int saltLength)
        {
            var encodableHashAlgorithm = new AlgorithmIdentifier(new DerObjectIdentifier(hashAlgorithmOid), DerNull.Instance);

            return new RsassaPssParameters(
                encodableHashAlgorithm,
                new AlgorithmIdentifier(PkcsObjectIdentifiers.IdMgf1, encodableHashAlgorithm),
                new DerInteger(saltLength),
                new DerInteger(1));
        }

        /// <summary>
        /// For the PSS OID, the parameters are cast to RsassaPssParameters, as built by
        /// CreatePssParameters, and the name is the hash's friendly name plus "withRSAandMGF1". For
        /// example, "SHA256" becomes "SHA256withRSAandMGF1".
        /// </summary>
        public static string GetSignatureAlgorithmBouncyCastleName(AlgorithmIdentifier algorithmIdentifier)
        {
            if (algorithmIdentifier.Algorithm.Id == "1.2.840.113549.1.1.10")
            {
                return HashAlgorithmOids.All.ToFriendlyName(((RsassaPssParameters)algorithmIdentifier.Parameters).HashAlgorithm.Algorithm.Id) + "withRSAandMGF1";
            }

            var bouncyCastleName = SignatureAlgorithmOids.All.ToFriendlyName(algorithmIdentifier.Algorithm.Id);

            // Only the casing of the suffix changes: "SHA256withECDsa" is cut at the last "with"
            // and becomes "SHA256withECDSA". Other names pass through unchanged.
            if (bouncyCastleName.EndsWith("withECDsa", StringComparison.Ordinal))
            {
                bouncyCastleName = bouncyCastleName.Substring(0, bouncyCastleName.LastIndexOf("with")) + "withECDSA";
            }

            return bouncyCastleName;
        }
    }

    /// <summary>
    /// Base for private keys that stay inside the platform. base(true) marks the parameter as
    /// private, and subclasses must sign a precomputed hash instead of exposing key material.
    /// </summary>
    internal abstract class DotNetNotExportableAsymmetricKeyParameter : AsymmetricKeyParameter
    {
        public abstract byte[] ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding);

        protected DotNetNotExportableAsymmetricKeyParameter() : base(true)
        {
        }
    }

    internal sealed class DotNetNotExportableCspParametersAsymmetricKeyParameter : DotNetNotExportableAsymmetricKeyParameter
    {
        private const int PROV_RSA_FULL = 1;
        private const int PROV_DSS_DH = 13;

        private readonly CspParameters cspParameters;

        internal DotNetNotExportableCspParametersAsymmetricKeyParameter(CspParameters cspParameters)
        {
            this.cspParameters = cspParameters;
        }

        /// <summary>
        /// The signing API is chosen by the container's ProviderType. The RSA provider uses the
        /// hash name, and the DSA provider ignores both the hash name and the padding.
        /// </summary>
        public override byte[] ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            switch (cspParameters.ProviderType)
            {
                case PROV_RSA_FULL:
                    using (var rsa = new RSACryptoServiceProvider(cspParameters))
                    {
                        // The friendly hash name is mapped to its OID. If the name is unknown, the
                        // literal OID is used instead.
                        return rsa.SignHash(hash, HashAlgorithmOids.All.FromFriendlyName(hashAlgorithm)?.Value ?? "1.3.14.3.2.26");
                    }
                case PROV_DSS_DH:
                    using (var dsa = new DSACryptoServiceProvider(cspParameters))
                    {
                        return dsa.CreateSignature(hash);
                    }
                default:
                    // Any provider type other than the two constants is rejected rather than
                    // guessed.
                    throw new NotSupportedException("Unsupported CspParameters.ProviderType");
            }
        }
    }

    internal sealed class DotNetNotExportableX509Certificate2AsymmetricKeyParameter : DotNetNotExportableAsymmetricKeyParameter
    {
        private readonly X509Certificate2 certificate;

        internal DotNetNotExportableX509Certificate2AsymmetricKeyParameter(X509Certificate2 certificate)
        {
            this.certificate = certificate;
        }

        public override byte[] ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            // The three arguments travel as a tuple state into ExecuteOnPrivateKey, and the lambda
            // reads them back through parameters.
            return certificate.ExecuteOnPrivateKey((hash, hashAlgorithm, rsaSignaturePadding), (privateKey, parameters) =>
            {
                switch (privateKey)
                {
                    case RSA rsa:
                        // RSA is tried in order: first the RSASignHash helper, if its Instance is
                        // of that type, which receives the padding. Next comes
                        // RSACryptoServiceProvider, which receives only a hash OID. Anything else
                        // throws.
                        if (RSASignHash.Instance is RSASignHash rsaSignHash)
                        {
                            return rsaSignHash.SignHash(rsa, parameters.hash, parameters.hashAlgorithm, parameters.rsaSignaturePadding);
                        }

                        if (rsa is RSACryptoServiceProvider rsaCryptoServiceProvider)
                        {
                            return rsaCryptoServiceProvider.SignHash(parameters.hash, HashAlgorithmOids.All.FromFriendlyName(parameters.hashAlgorithm)?.Value ?? "1.3.14.3.2.26");
                        }

                        throw new NotSupportedException("RSA.SignHash method not found.");
                    case DSA dsa:
                        // DSA and ECDsa sign the raw hash directly; the hash name and padding are
                        // not used on these paths.
                        return dsa.CreateSignature(parameters.hash);
                    case ECDsa ecdsa:
                        return ecdsa.SignHash(parameters.hash);
                    default:
                        throw new NotSupportedException("Unsupported private key type.");
                }
            });
        }
    }

    /// <summary>
    /// The CRL bytes are parsed eagerly, so any parse error surfaces from the constructor.
    /// </summary>
    internal sealed class BouncyCastleCertificateRevocationListData : CertificateRevocationListData
    {
        private readonly X509Crl crl;

        internal BouncyCastleCertificateRevocationListData(byte[] rawData)
        {
            crl = new X509CrlParser().ReadCrl(rawData);
        }
    }

    internal sealed class BouncyCastleOnlineCertificateStatusProtocolResponseData : OnlineCertificateStatusProtocolResponseData
    {
        private readonly Org.BouncyCastle.Ocsp.OcspResp ocspResp;
        private readonly Org.BouncyCastle.Ocsp.BasicOcspResp basicOcspResp;

        internal BouncyCastleOnlineCertificateStatusProtocolResponseData(byte[] rawData)
        {
            ocspResp = new Org.BouncyCastle.Ocsp.OcspResp(rawData);
            // The as-cast leaves basicOcspResp null when the response object is not a basic OCSP
            // response. IsValid reports exactly this.
            basicOcspResp = ocspResp.GetResponseObject() as Org.BouncyCastle.Ocsp.BasicOcspResp;
        }

        public override bool IsValid => basicOcspResp is not null;

        /// <summary>
        /// Returns the DER encoding of each certificate embedded in the response, or a shared empty
        /// array when there are none. Check IsValid first, because basicOcspResp is dereferenced
        /// directly.
        /// </summary>
        public override System.Collections.Generic.IList<byte[]> GetCertificates()
        {
            var certificateArray = basicOcspResp.GetCerts();

            if (certificateArray is not null && certificateArray.Length > 0)
            {
                var rawDataArray = new byte[certificateArray.Length][];

                for (var i = 0; i < rawDataArray.Length; i++)
                {
                    rawDataArray[i] = certificateArray[i].GetEncoded();
                }

                return rawDataArray;
            }

            return Empty<byte[]>.Array;
        }
    }
}
