/*
 * Implements the crypto service on top of the BouncyCastle library. It covers certificate, CRL and
 * OCSP data, CMS signed-data creation, verification, editing and decoding, time-stamp and OCSP
 * requests, raw signing, certificate issuance, and ASN.1 conversion of ETSI and X.509 structures.
 * The static constructor sets a load flag once. Every Core override except
 * ConvertCspParametersToCertificateCore checks that flag and returns NotAvailable when the library
 * could not be loaded; otherwise it hands off to a matching Impl method. The Impl methods use
 * BouncyCastleDigitalId.Get to reach keys and certificates, and the private converters near the
 * end to turn attributes and ASN.1 values into the program's own types and back.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography.Cms;
using RalsaLin.Cryptography.Etsi;
using RalsaLin.Cryptography.X509;
using RalsaLin.IO;
using RalsaLin.Cryptography.Tsp;
using RalsaLin.Cryptography.X509.Transports;
using RalsaLin.Cryptography.Adobe;
using Org.BouncyCastle.Asn1;
using Org.BouncyCastle.Asn1.Cms;
using Org.BouncyCastle.Asn1.Ess;
using Org.BouncyCastle.Asn1.Esf;
using Org.BouncyCastle.Asn1.Ocsp;
using Org.BouncyCastle.Asn1.Pkcs;
using Org.BouncyCastle.Asn1.Tsp;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Asn1.X509.Extension;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Crypto.Signers;
using Org.BouncyCastle.Crypto.Utilities;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using Org.BouncyCastle.X509.Store;
using Org.BouncyCastle.Ocsp;
using Org.BouncyCastle.Cms;
using Org.BouncyCastle.Tsp;
using IssuerSerial = Org.BouncyCastle.Asn1.X509.IssuerSerial;
using Time = Org.BouncyCastle.Asn1.Cms.Time;
using CmsSignedData = RalsaLin.Cryptography.Cms.CmsSignedData;
using MessageImprint = RalsaLin.Cryptography.Tsp.MessageImprint;
using SignaturePolicyId = RalsaLin.Cryptography.Etsi.SignaturePolicyId;
using SigPolicyQualifierInfo = RalsaLin.Cryptography.Etsi.SigPolicyQualifierInfo;
using X509Certificate = Org.BouncyCastle.X509.X509Certificate;
using X509Extension = Org.BouncyCastle.Asn1.X509.X509Extension;
using C = Org.BouncyCastle;
using AttributeTable = Org.BouncyCastle.Asn1.Cms.AttributeTable;

namespace RalsaLin.Cryptography.Impl.BouncyCastle
{
    /// <summary>
    /// Holds no per-instance state; the only field is the static load flag, and every Impl method
    /// except SignImpl is static.
    /// </summary>
    internal sealed class BouncyCastleCryptoService : CryptoService
    {
        /// <summary>
        /// Written only by the static constructor. Every Core override except
        /// ConvertCspParametersToCertificateCore reads it before any BouncyCastle type is touched.
        /// </summary>
        private static readonly Boolean isBouncyCastleLoaded;

        static BouncyCastleCryptoService()
        {
            // The check runs inside a try so that a missing BouncyCastle.Crypto assembly does not
            // make the type initializer fail. A failed type initializer would leave the whole
            // class unusable, not just the BouncyCastle operations.
            try
            {
                // The type reference sits in a separate method, so resolving it happens when that
                // method is compiled and called, which is inside this try.
                isBouncyCastleLoaded = IsBouncyCastleLoaded();
            }
            catch (FileNotFoundException ex) when (ex.FileName.StartsWith("BouncyCastle.Crypto, Version=", StringComparison.Ordinal))
            {
                // Only a FileNotFoundException whose file name starts with the BouncyCastle.Crypto
                // assembly name is absorbed. Any other load failure still escapes the type
                // initializer.
                isBouncyCastleLoaded = false;
            }
        }

        private static Boolean IsBouncyCastleLoaded()
        {
            // typeof never yields null, so this returns true whenever it returns at all; the real
            // test is whether resolving CmsSignedDataGenerator throws.
            return typeof(CmsSignedDataGenerator) != null;
        }

        public override String Name
        {
            get { return "BouncyCastle"; }
        }

        public override String HelpLink
        {
            get { return "https://www.nuget.org/packages/BouncyCastle/"; }
        }

        /// <summary>
        /// Like the other Core overrides, this only gates on the load flag and delegates; when the
        /// library is missing it returns a status-only NotAvailable result instead of throwing.
        /// </summary>
        protected override CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(IDigitalId digitalId)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<DigitalIdData>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetDigitalIdDataImpl(digitalId);
        }

        protected override CryptoServiceOperationResult<CertificateData> GetCertificateDataCore(IDigitalId digitalId)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<CertificateData>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetCertificateDataImpl(digitalId);
        }

        protected override CryptoServiceOperationResult<CertificateData[]> GetCertificatesDataCore(Byte[] rawData)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<CertificateData[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetCertificatesDataImpl(rawData);
        }

        protected override CryptoServiceOperationResult<CertificateRevocationListData> GetCertificateRevocationListDataCore(Byte[] rawData)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<CertificateRevocationListData>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetCertificateRevocationListDataImpl(rawData);
        }

        protected override CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataCore(Byte[] rawData)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetOnlineCertificateStatusProtocolResponseDataImpl(rawData);
        }

        protected override CryptoServiceOperationResult<Int32> GetPublicKeySizeCore(IDigitalId digitalId)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Int32>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetPublicKeySizeImpl(digitalId);
        }

        protected override CryptoServiceOperationResult<Byte[]> GenerateEssSigningCertificateV2Core(CertificateData certificateData, String hashAlgorithm, Boolean includeIssuerAndSerial)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GenerateEssSigningCertificateV2Impl(certificateData, hashAlgorithm, includeIssuerAndSerial);
        }

        /// <summary>
        /// The detached flag is passed through unchanged; the Impl method decides from it both
        /// whether content is embedded and whether content is streamed or buffered.
        /// </summary>
        protected override CryptoServiceOperationResult<Byte[]> GenerateCmsSignedDataCore(CmsSigner signer, Stream content, Boolean detached)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GenerateCmsSignedDataImpl(signer, content, detached);
        }

        protected override CryptoServiceOperationResult<Boolean> VerifyFirstCmsSignerInfoSignatureCore(Byte[] cmsSignedDataBytes, Stream content)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Boolean>(CryptoServiceOperationStatus.NotAvailable);
            }

            return VerifyFirstCmsSignerInfoSignatureImpl(cmsSignedDataBytes, content);
        }

        protected override CryptoServiceOperationResult<Byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(Byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return AddFirstCmsSignerInfoUnsignedAttributesImpl(cmsSignedDataBytes, attributes);
        }

        protected override CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataCore(Byte[] cmsSignedDataBytes, Boolean reencode)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<CmsSignedData>(CryptoServiceOperationStatus.NotAvailable);
            }

            return DecodeCmsSignedDataImpl(cmsSignedDataBytes, reencode);
        }

        protected override CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintCore(Byte[] tstInfoDataBytes)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<MessageImprint>(CryptoServiceOperationStatus.NotAvailable);
            }

            return DecodeTstInfoMessageImprintImpl(tstInfoDataBytes);
        }

        /// <summary>
        /// Returns NotSupported whether or not BouncyCastle is loaded, so this service never turns
        /// CSP parameters into a certificate.
        /// </summary>
        protected override CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(CspParameters cspParameters)
        {
            return new CryptoServiceOperationResult<X509Certificate2>(CryptoServiceOperationStatus.NotSupported);
        }

        protected override CryptoServiceOperationResult<Byte[]> GenerateDigestInfoCore(String hashAlgorithm, Byte[] hash)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GenerateDigestInfoImpl(hashAlgorithm, hash);
        }

        protected override CryptoServiceOperationResult<Byte[]> ConvertDSASignatureFormatCore(Byte[] signature, Byte[] n, DSASignatureFormat dstFormat)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return ConvertDSASignatureFormatImpl(signature, n, dstFormat);
        }

        protected override CryptoServiceOperationResult<Object> DecodeAsnCore(Byte[] encodedData, Type decodedType)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Object>(CryptoServiceOperationStatus.NotAvailable);
            }

            return DecodeAsnImpl(encodedData, decodedType);
        }

        protected override CryptoServiceOperationResult<Byte[]> EncodeAsnCore(Object value, Boolean isDer)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return EncodeAsnImpl(value, isDer);
        }

        protected override CryptoServiceOperationResult<Byte[]> GetTimeStampTokenCore(ITimeStampClient timeStampClient, Byte[] data, String hashAlgorithm, String requestedPolicyOid, Byte[] nonce, Boolean requestSignerCertificates, X509ExtensionCollection extensions)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetTimeStampTokenImpl(timeStampClient, data, hashAlgorithm, requestedPolicyOid, nonce, requestSignerCertificates, extensions);
        }

        /// <summary>
        /// The OCSP response comes back as raw bytes from the client; no parsing or status checking
        /// happens on this path.
        /// </summary>
        protected override CryptoServiceOperationResult<Byte[]> GetOnlineCertificateStatusProtocolResponseCore(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, String url, IDigitalId certificate, IDigitalId issuer, String certIdHashAgorithm)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetOnlineCertificateStatusProtocolResponseImpl(onlineCertificateStatusProtocolClient, url, certificate, issuer, certIdHashAgorithm);
        }

        protected override CryptoServiceOperationResult<String> GetSignatureAlgorithmIdentifierCore(IDigitalId digitalId, String hashAlgorithm)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<String>(CryptoServiceOperationStatus.NotAvailable);
            }

            return GetSignatureAlgorithmIdentifierImpl(digitalId, hashAlgorithm);
        }

        protected override CryptoServiceOperationResult<Byte[]> SignCore(Byte[] data, IDigitalId digitalId, String hashAlgorithm, Object rsaSignaturePadding)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return SignImpl(data, digitalId, hashAlgorithm, rsaSignaturePadding);
        }

        protected override CryptoServiceOperationResult<Byte[]> CreateCertificateCore(String subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, Byte[] serialNumber, X509ExtensionCollection extensions, String hashAlgorithm, Object rsaSignaturePadding)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<Byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }

            return CreateCertificateImpl(subjectName, subjectPublicKey, issuer, notBefore, notAfter, serialNumber, extensions, hashAlgorithm, rsaSignaturePadding);
        }

        private static CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataImpl(IDigitalId digitalId)
        {
            var privateKeyCertificatePair = BouncyCastleDigitalId.Get(digitalId).PrivateKeyCertificatePair;
            // A null Key in the pair means the id carries only a certificate, so the first
            // DigitalIdData argument reports whether signing is possible.
            return new CryptoServiceOperationResult<DigitalIdData>(new DigitalIdData(privateKeyCertificatePair.Key != null, GetCertificateDataImpl(privateKeyCertificatePair.Value)));
        }

        private static CryptoServiceOperationResult<CertificateData> GetCertificateDataImpl(IDigitalId digitalId)
        {
            // Delegates to the X509Certificate overload below, using the certificate half of the
            // id's key/certificate pair.
            return new CryptoServiceOperationResult<CertificateData>(GetCertificateDataImpl(BouncyCastleDigitalId.Get(digitalId).PrivateKeyCertificatePair.Value));
        }

        private static CryptoServiceOperationResult<CertificateData[]> GetCertificatesDataImpl(Byte[] rawData)
        {
            // ReadCertificates returns every certificate it finds in the input, and they are
            // converted in the order read.
            var bouncyCertificates = new X509CertificateParser().ReadCertificates(rawData);
            // The array is sized from the parsed count. i tracks the write position because the
            // collection is enumerated non-generically.
            var certificates = new CertificateData[bouncyCertificates.Count];
            var i = 0;
            foreach (X509Certificate bouncyCertificate in bouncyCertificates)
            {
                certificates[i] = GetCertificateDataImpl(bouncyCertificate);
                i++;
            }

            return new CryptoServiceOperationResult<CertificateData[]>(certificates);
        }

        private static CryptoServiceOperationResult<CertificateRevocationListData> GetCertificateRevocationListDataImpl(Byte[] rawData)
        {
            // Hands the raw bytes to the BouncyCastle-backed CRL wrapper; this method does no
            // parsing of its own.
            return new CryptoServiceOperationResult<CertificateRevocationListData>(new BouncyCastleCertificateRevocationListData(rawData));
        }

        private static CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataImpl(Byte[] rawData)
        {
            // Hands the raw bytes to the BouncyCastle-backed OCSP response wrapper; this method
            // does no parsing of its own.
            return new CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>(new BouncyCastleOnlineCertificateStatusProtocolResponseData(rawData));
        }

        /// <summary>
        /// Builds the library-neutral CertificateData from a parsed certificate. Names are passed
        /// on as DER bytes, extensions are copied as OID, criticality and raw value, and the full
        /// DER encoding is kept as the raw data.
        /// </summary>
        private static CertificateData GetCertificateDataImpl(X509Certificate certificate)
        {
            // The key algorithm is read from SubjectPublicKeyInfo, not from the signature
            // algorithm. An RSA key certified by an ECDSA issuer therefore still reports RSA.
            var publicKey = certificate.CertificateStructure.SubjectPublicKeyInfo.AlgorithmID.Algorithm.Id;
            var bouncyExtensions = certificate.CertificateStructure.TbsCertificate.Extensions;
            var extensions = new List<CertificateExtension>();

            // Certificates without an extensions field, such as version 1 certificates, give an
            // empty extension array.
            if (bouncyExtensions != null)
            {
                foreach (DerObjectIdentifier extensionOid in bouncyExtensions.ExtensionOids)
                {
                    var bouncyExtension = bouncyExtensions.GetExtension(extensionOid);
                    // GetOctets returns the contents of the extnValue OCTET STRING, that is, the
                    // DER of the extension's own value without the octet-string wrapper.
                    extensions.Add(new CertificateExtension(extensionOid.Id, bouncyExtension.IsCritical,bouncyExtension.Value.GetOctets()));
                }
            }

            // The serial is rendered in hex without leading zeros, so serial 4096 becomes 1000. A
            // key algorithm OID unknown to AsymmetricAlgorithmOids.All becomes an Oid whose
            // friendly name is the dotted value itself.
            return new CertificateData(
                new CertificateName(certificate.SubjectDN.GetDerEncoded()),
                new CertificateName(certificate.IssuerDN.GetDerEncoded()),
                certificate.SerialNumber.ToString(16),
                certificate.NotBefore,
                certificate.NotAfter,
                AsymmetricAlgorithmOids.All.FromValue(publicKey) ?? new Oid(publicKey, publicKey),
                extensions.ToArray(),
                certificate.GetEncoded());
        }

        private static CryptoServiceOperationResult<Int32> GetPublicKeySizeImpl(IDigitalId digitalId)
        {
            // Key size is measured per key type: RSA uses the modulus bit length, DSA the prime P,
            // and EC the group order N. A 2048-bit RSA key gives 2048 and a P-256 key gives 256.
            var publicKey = BouncyCastleDigitalId.Get(digitalId).PrivateKeyCertificatePair.Value.GetPublicKey();
            if (publicKey is RsaKeyParameters rsaPublicKey)
                return new CryptoServiceOperationResult<Int32>(rsaPublicKey.Modulus.BitLength);
            if (publicKey is DsaPublicKeyParameters dsaPublicKey) return new CryptoServiceOperationResult<Int32>(dsaPublicKey.Parameters.P.BitLength);
            if (publicKey is ECPublicKeyParameters ecPublicKey) return new CryptoServiceOperationResult<Int32>(ecPublicKey.Parameters.N.BitLength);
            // Any other public key type, such as an EdDSA key, gives NotSupported rather than an
            // error.
            return new CryptoServiceOperationResult<Int32>(CryptoServiceOperationStatus.NotSupported);
        }

        /// <summary>
        /// Builds a DER-encoded ESS SigningCertificateV2 holding one EssCertIDv2. It contains the
        /// hash of the certificate's full DER encoding and, when requested, the issuer name and
        /// serial number.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> GenerateEssSigningCertificateV2Impl(CertificateData certificateData, String hashAlgorithm, Boolean includeIssuerAndSerial)
        {
            // hashAlgorithm must be a name DigestUtilities recognizes, since it is used directly
            // for both the OID lookup and the digest.
            var hashAlgorithmId = DigestUtilities.GetObjectIdentifier(hashAlgorithm);
            var certificateHash = DigestUtilities.CalculateDigest(hashAlgorithm, certificateData.RawData);
            IssuerSerial issuerSerial = null;

            if (includeIssuerAndSerial)
            {
                var certificate = new X509CertificateParser().ReadCertificate(certificateData.RawData);
                // The issuer DN is wrapped as a single directoryName inside GeneralNames, which is
                // the form IssuerSerial requires.
                issuerSerial = new IssuerSerial(new GeneralNames(new GeneralName(certificate.IssuerDN)), new DerInteger(certificate.SerialNumber));
            }

            // The AlgorithmIdentifier carries only the hash OID, with parameters absent.
            var signingCertificateV2 = new SigningCertificateV2(new EssCertIDv2(new AlgorithmIdentifier(hashAlgorithmId), certificateHash, issuerSerial));

            return new CryptoServiceOperationResult<Byte[]>(signingCertificateV2.GetDerEncoded());
        }

        /// <summary>
        /// Produces DER-encoded CMS SignedData with one signer. Two independent choices shape the
        /// output. An external private key signs through a verifier factory instead of an in-memory
        /// key. A signer whose id comes from CspParameters is identified by subject key identifier
        /// and does not have its own certificate embedded.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> GenerateCmsSignedDataImpl(CmsSigner signer, Stream content, Boolean detached)
        {
            var signerDigitalId = BouncyCastleDigitalId.Get(signer.DigitalId);
            // A null hash name defaults to SHA256. A name that HashAlgorithmOids.All cannot map
            // ends the method with a failed result before anything is built.
            var hashAlgorithm = signer.HashAlgorithm ?? "SHA256";
            var hashAlgorithmOid = HashAlgorithmOids.All.FromFriendlyName(hashAlgorithm);

            if (hashAlgorithmOid == null)
                return new CryptoServiceOperationResult<Byte[]>(new InvalidOperationException(String.Format("Hash algorithm '{0}' is not supported.", signer.HashAlgorithm)));

            var generator = new CmsSignedDataGenerator();

            // A signer whose id comes from CspParameters counts as external. Its certificate is
            // not embedded, and it is referenced by subject key identifier instead of issuer and
            // serial.
            var signerExternal = signer.DigitalId.Source is CspParameters;
            // Certificates are added only when there is something to embed. An external signer
            // with no extra ids produces SignedData without a certificates field.
            if (!signerExternal || signer.DigitalIds.Count > 0)
            {
                // The store is backed by a HashSet, so an id equal to one already added, such as
                // the signer listed again in DigitalIds, is embedded once.
                var certificates = new BouncyCastleDigitalIdStore();
                if (!signerExternal)
                    certificates.Add(signerDigitalId);
                foreach (var digitalId in signer.DigitalIds)
                    certificates.Add(BouncyCastleDigitalId.Get(digitalId));
                generator.AddCertificates(certificates);
            }

            // Empty attribute lists become null generators. The signed-attribute generator also
            // adds content type and message digest; unsigned attributes are copied exactly as
            // given.
            CmsAttributeTableGenerator signedAttributeGenerator = signer.SignedAttributes.Count > 0 ? new DefaultSignedAttributeTableGenerator(ConvertCryptoAttributeObjectListBack(signer.SignedAttributes)) : null;
            CmsAttributeTableGenerator unsignedAttributeGenerator = signer.UnsignedAttributes.Count > 0 ? new SimpleAttributeTableGenerator(ConvertCryptoAttributeObjectListBack(signer.UnsignedAttributes)) : null;
            // An external private key goes through a signer-info builder and a factory that signs
            // via the digital id. Otherwise the in-memory key is passed to AddSigner with explicit
            // algorithm OIDs.
            if (signerDigitalId.HasExternalPrivateKey)
            {
                var builder = new SignerInfoGeneratorBuilder();
                // With no caller signed attributes, the signature is computed directly over the
                // content, so the signer info carries no signed attributes.
                if (signedAttributeGenerator == null)
                    builder.SetDirectSignature(true);
                else
                    builder.WithSignedAttributeGenerator(signedAttributeGenerator);
                if (unsignedAttributeGenerator != null)
                    builder.WithUnsignedAttributeGenerator(unsignedAttributeGenerator);

                var signatureVerifierFactory = new SignatureVerifierFactoryBouncyCastleDigitalId(signerDigitalId, null, hashAlgorithm, signer.RSASignaturePadding);
                // The signer identifier is chosen the same way as in the other branch: a subject
                // key identifier for CspParameters signers, and issuer and serial from the
                // certificate otherwise.
                var signerInfoGenerator = signerExternal ? builder.Build(signatureVerifierFactory, GetSubjectKeyIdentifier(signerDigitalId.PrivateKeyCertificatePair.Value)) : builder.Build(signatureVerifierFactory, signerDigitalId.PrivateKeyCertificatePair.Value);

                generator.AddSignerInfoGenerator(signerInfoGenerator);
            }
            else
            {
                var key = signerDigitalId.PrivateKeyCertificatePair.Key;
                // Combines the certificate's key algorithm OID, the hash OID and the RSA padding
                // into one signature algorithm OID.
                var signatureAlgorithmOid = SignatureAlgorithmOids.Get(signerDigitalId.PrivateKeyCertificatePair.Value.CertificateStructure.SubjectPublicKeyInfo.AlgorithmID.Algorithm.Id, hashAlgorithmOid.Value, signer.RSASignaturePadding);
                // For this single hash OID, the two combined signature OIDs listed below are
                // replaced by the bare key algorithm OIDs (rsaEncryption and id-ecPublicKey). The
                // signer info then names the key algorithm; every other combination passes through
                // unchanged.
                if (hashAlgorithmOid.Value == "1.3.36.3.2.1")
                {
                    switch (signatureAlgorithmOid)
                    {
                        case "1.3.36.3.3.1.2":
                            signatureAlgorithmOid = "1.2.840.113549.1.1.1";
                            break;
                        case "1.3.36.3.3.2.2":
                            signatureAlgorithmOid = "1.2.840.10045.2.1";
                            break;
                    }
                }

                if (signerExternal)
                    generator.AddSigner(key, GetSubjectKeyIdentifier(signerDigitalId.PrivateKeyCertificatePair.Value), signatureAlgorithmOid, hashAlgorithmOid.Value, signedAttributeGenerator, unsignedAttributeGenerator);
                else
                    generator.AddSigner(key, signerDigitalId.PrivateKeyCertificatePair.Value, signatureAlgorithmOid, hashAlgorithmOid.Value, signedAttributeGenerator, unsignedAttributeGenerator);
            }

            CmsProcessable cmsProcessable;
            // A detached signature with signed attributes reads the caller's stream as is. Every
            // other case first copies the whole content into a byte array through
            // GetBufferOrToArray.
            if (detached && signer.SignedAttributes.Count != 0)
                cmsProcessable = new CmsProcessableInputStream(content);
            else
                cmsProcessable = new CmsProcessableByteArray(content.GetBufferOrToArray());

            // The second argument embeds the content only when not detached. The finished
            // structure is encoded as DER.
            return new CryptoServiceOperationResult<Byte[]>(generator.Generate(cmsProcessable, !detached).GetEncoded(Asn1Encodable.Der));
        }

        /// <summary>
        /// Checks only the first signer info. It looks up that signer's certificate among the
        /// certificates embedded in the SignedData and verifies the signature with it. The result
        /// is false, not an error, when no embedded certificate matches.
        /// </summary>
        private static CryptoServiceOperationResult<Boolean> VerifyFirstCmsSignerInfoSignatureImpl(Byte[] cmsSignedDataBytes, Stream content)
        {
            // Supplied content is treated as the detached content. Without it, the SignedData must
            // carry its own encapsulated content to be verified.
            var cmsSignedData = content != null ? new Org.BouncyCastle.Cms.CmsSignedData(new CmsProcessableByteArray(content.GetBufferOrToArray()), cmsSignedDataBytes) : new Org.BouncyCastle.Cms.CmsSignedData(cmsSignedDataBytes);
            var certificates = cmsSignedData.GetCertificates("COLLECTION");

            // First throws when the SignedData contains no signer infos.
            var firstSignerInfo = cmsSignedData.GetSignerInfos().GetSigners().Cast<SignerInformation>().First();
            // More than one embedded certificate matching the signer id makes SingleOrDefault
            // throw.
            var firstSignerCertificate = certificates.GetMatches(firstSignerInfo.SignerID).OfType<X509Certificate>().SingleOrDefault();

            return new CryptoServiceOperationResult<Boolean>(firstSignerCertificate != null && firstSignerInfo.Verify(firstSignerCertificate));
        }

        /// <summary>
        /// Adds attributes to the first signer's unsigned attributes and re-encodes the whole
        /// SignedData as DER. The signature stays valid because unsigned attributes are not covered
        /// by it.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> AddFirstCmsSignerInfoUnsignedAttributesImpl(Byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            var cmsSignedData = new Org.BouncyCastle.Cms.CmsSignedData(cmsSignedDataBytes);
            var firstSignerInfo = cmsSignedData.GetSignerInfos().GetSigners().Cast<SignerInformation>().First();
            // A signer with no unsigned attributes starts from an empty vector. Otherwise its
            // existing attributes are kept and the new ones are added alongside them.
            var unsignedAttribute = firstSignerInfo.UnsignedAttributes?.ToAsn1EncodableVector() ?? new Asn1EncodableVector();
            foreach (var attributeObj in attributes)
                unsignedAttribute.Add(ConvertCryptoAttributeObjectBack(attributeObj));

            firstSignerInfo = SignerInformation.ReplaceUnsignedAttributes(firstSignerInfo, new AttributeTable(unsignedAttribute));
            // The rebuilt signer store holds only this signer, so a SignedData with several signer
            // infos comes out with just the first.
            cmsSignedData = Org.BouncyCastle.Cms.CmsSignedData.ReplaceSigners(cmsSignedData, new SignerInformationStore(firstSignerInfo));

            return new CryptoServiceOperationResult<Byte[]>(cmsSignedData.GetEncoded(Asn1Encodable.Der));
        }

        /// <summary>
        /// Converts BouncyCastle's parse of the SignedData into the program's CmsSignedData. The
        /// result holds the encapsulated content bytes, the distinct certificates as DigitalId
        /// objects, and one CmsSignerInfo per signer info, whose certificate points to the same
        /// DigitalId instance.
        /// </summary>
        private static CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataImpl(Byte[] cmsSignedDataBytes, Boolean reencode)
        {
            var bouncyCmsSignedData = new Org.BouncyCastle.Cms.CmsSignedData(cmsSignedDataBytes);

            Byte[] signedContent;
            // Detached SignedData has no SignedContent and decodes to an empty content array.
            if (bouncyCmsSignedData.SignedContent != null)
            {
                using (var writer = new MemoryStream())
                {
                    bouncyCmsSignedData.SignedContent.Write(writer);
                    signedContent = writer.ToArray();
                }
            }
            else
            {
                signedContent = Empty<Byte>.Array;
            }

            var bouncyCertificates = bouncyCmsSignedData.GetCertificates("COLLECTION");
            // A null selector matches every certificate in the store.
            var bouncyAllCertificates = bouncyCertificates.GetMatches(null);
            // Keyed by the parsed certificate, so a certificate listed twice yields one DigitalId,
            // and ConvertSignerInfo can map a matched certificate back to that instance.
            var digitalIdsDictionary = new Dictionary<X509Certificate, IDigitalId>();

            foreach (X509Certificate bouncyCertificate in bouncyAllCertificates)
            {
                if (digitalIdsDictionary.ContainsKey(bouncyCertificate))
                    continue;

                digitalIdsDictionary.Add(bouncyCertificate, new DigitalId(bouncyCertificate.GetEncoded()));
            }

            var digitalIds = new IDigitalId[digitalIdsDictionary.Count];
            digitalIdsDictionary.Values.CopyTo(digitalIds, 0);

            var bouncySignerInfos = bouncyCmsSignedData.GetSignerInfos().GetSigners();
            var signerInfos = new CmsSignerInfo[bouncySignerInfos.Count];
            var i = 0;
            foreach (SignerInformation bouncySignerInfo in bouncySignerInfos)
            {
                signerInfos[i] = ConvertSignerInfo(bouncySignerInfo, bouncyCertificates, digitalIdsDictionary);
                i++;
            }

            // With reencode, the stored raw bytes are BouncyCastle's DER re-encoding. Otherwise
            // the caller's original bytes are kept exactly as given.
            var cmsSignedData = new CmsSignedData(bouncyCmsSignedData.Version, new CmsContentInfo(bouncyCmsSignedData.SignedContentType.Id, signedContent), digitalIds, signerInfos, reencode ? bouncyCmsSignedData.GetEncoded(Asn1Encodable.Der) : cmsSignedDataBytes);

            return new CryptoServiceOperationResult<CmsSignedData>(cmsSignedData);
        }

        private static CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintImpl(Byte[] tstInfoDataBytes)
        {
            // Parses a DER TSTInfo and keeps only its message imprint, that is, the hash algorithm
            // OID and the digest.
            var bouncyTstInfo = new TimeStampTokenInfo(TstInfo.GetInstance(Asn1Object.FromByteArray(tstInfoDataBytes)));
            return new CryptoServiceOperationResult<MessageImprint>(new MessageImprint(bouncyTstInfo.MessageImprintAlgOid, bouncyTstInfo.GetMessageImprintDigest()));
        }

        private static CryptoServiceOperationResult<Byte[]> GenerateDigestInfoImpl(String hashAlgorithm, Byte[] hash)
        {
            // Builds the DER DigestInfo structure that PKCS #1 v1.5 signatures wrap: the hash OID
            // with explicit NULL parameters, followed by the hash bytes. hashAlgorithm must map
            // through HashAlgorithmOids.All.
            var digestInfo = new DigestInfo(new AlgorithmIdentifier(new DerObjectIdentifier(HashAlgorithmOids.All.ToValue(hashAlgorithm)), DerNull.Instance), hash);
            return new CryptoServiceOperationResult<Byte[]>(digestInfo.GetDerEncoded());
        }

        /// <summary>
        /// Converts a DSA or ECDSA signature between the standard form (a DER SEQUENCE of r and s)
        /// and the plain form (fixed-length r followed by s). The target format selects the
        /// opposite encoding for decoding, so Plain means decode DER, then encode plain.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> ConvertDSASignatureFormatImpl(Byte[] signature, Byte[] n, DSASignatureFormat dstFormat)
        {
            IDsaEncoding encoding;
            IDsaEncoding anotherEncoding;
            switch (dstFormat)
            {
                case DSASignatureFormat.Plain:
                    encoding = StandardDsaEncoding.Instance;
                    anotherEncoding = PlainDsaEncoding.Instance;
                    break;
                case DSASignatureFormat.Standard:
                    encoding = PlainDsaEncoding.Instance;
                    anotherEncoding = StandardDsaEncoding.Instance;
                    break;
                default:
                    encoding = null;
                    anotherEncoding = null;
                    break;
            }

            // n is the group order as big-endian two's-complement bytes. The plain form pads r and
            // s to the order's byte length, so a 256-bit order gives a 64-byte plain signature.
            var bouncyOrder = new BigInteger(n);        
            // Decode returns r at index 0 and s at index 1, which Encode consumes in that order.
            var bouncyDsaSignature = encoding.Decode(bouncyOrder, signature);
            signature = anotherEncoding.Encode(bouncyOrder, bouncyDsaSignature[0], bouncyDsaSignature[1]);

            return new CryptoServiceOperationResult<Byte[]>(signature);
        }

        /// <summary>
        /// Decodes one ASN.1 value into the requested program type, chosen by exact type equality.
        /// Other types, including subclasses, fall through to a failed result. Data of the wrong
        /// ASN.1 kind throws from the casts or the library instead of producing a failed result.
        /// </summary>
        private static CryptoServiceOperationResult<Object> DecodeAsnImpl(Byte[] encodedData, Type decodedType)
        {
            var value = Asn1Object.FromByteArray(encodedData);

            if (decodedType == typeof(Oid))
            {
                // Both the value and the friendly name of the returned Oid are the dotted OID
                // string.
                var oidValue = ((DerObjectIdentifier)value).Id;
                return new CryptoServiceOperationResult<Object>(new Oid(oidValue, oidValue));
            }

            // A byte array request returns the contents of an OCTET STRING, without its tag and
            // length.
            if (decodedType == typeof(Byte[]))
                return new CryptoServiceOperationResult<Object>(((Asn1OctetString)value).GetOctets());

            // Time accepts either UTCTime or GeneralizedTime.
            if (decodedType == typeof(DateTime))
                return new CryptoServiceOperationResult<Object>(new Time(value).Date);

            if (decodedType == typeof(DateTimeOffset))
                return new CryptoServiceOperationResult<Object>(new DateTimeOffset(new Time(value).Date));

            if (decodedType == typeof(RevocationInfoArchival))
                return new CryptoServiceOperationResult<Object>(DecodeRevocationInfoArchival(value));

            if (decodedType == typeof(SignaturePolicyId))
                return new CryptoServiceOperationResult<Object>(DecodeSignaturePolicyId(value));

            if (decodedType == typeof(CrlDistributionPointsExtension))
                return new CryptoServiceOperationResult<Object>(DecodeCrlDistributionPointsExtension(value));

            if (decodedType == typeof(AuthorityInfoAccessExtension))
                return new CryptoServiceOperationResult<Object>(DecodeAuthorityInfoAccessExtension(value));

            if (decodedType == typeof(TimestampExtension))
                return new CryptoServiceOperationResult<Object>(DecodeTimestampExtension(value));

            return new CryptoServiceOperationResult<Object>(new InvalidOperationException(String.Format("Decoding from ASN.1 to type '{0}' is not supported.", decodedType)));
        }

        /// <summary>
        /// Encodes program values into ASN.1 bytes. isDer chooses the octet-string class for byte
        /// arrays and also the final encoding rules. DateTime values pass through ToUniversalTime,
        /// so Unspecified kinds are read as local time. Unrecognized value types give a failed
        /// result carrying an InvalidOperationException.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> EncodeAsnImpl(Object value, Boolean isDer)
        {
            Asn1Encodable bouncyValue = null;

            if (value is Oid oid)
                bouncyValue = new DerObjectIdentifier(oid.Value);
            else if (value is Byte[] bytes)
                bouncyValue = isDer ? new DerOctetString(bytes) : (Asn1Encodable)new BerOctetString(bytes);
            else if (value is DateTime time)
                bouncyValue = new Time(time.ToUniversalTime());
            else if (value is DateTimeOffset timeOffset)
                bouncyValue = new Time(timeOffset.UtcDateTime);
            else if (value is RevocationInfoArchival revocationInfoArchival)
                bouncyValue = EncodeRevocationInfoArchival(revocationInfoArchival);
            else if (value is SignaturePolicyId signaturePolicyId)
                bouncyValue = EncodeSignaturePolicyId(signaturePolicyId);

            if (bouncyValue != null)
                return new CryptoServiceOperationResult<Byte[]>(bouncyValue.GetEncoded(isDer ? Asn1Encodable.Der : Asn1Encodable.Ber));

            return new CryptoServiceOperationResult<Byte[]>(new InvalidOperationException(String.Format("Encoding object '{0}' to ASN.1 is not supported.", value)));
        }

        /// <summary>
        /// Builds an RFC 3161 time-stamp request for the hash of data, sends it through the client,
        /// checks the reply against the request and returns the encoded token.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> GetTimeStampTokenImpl(ITimeStampClient timeStampClient, Byte[] data, String hashAlgorithm, String requestedPolicyOid, Byte[] nonce, Boolean requestSignerCertificates, X509ExtensionCollection extensions)
        {
            var requestGenerator = new TimeStampRequestGenerator();

            // A null policy OID leaves the request policy out.
            if (requestedPolicyOid != null)
                requestGenerator.SetReqPolicy(requestedPolicyOid);
            // When true, the token is asked to include the TSA's signing certificate.
            requestGenerator.SetCertReq(requestSignerCertificates);

            if (extensions != null)
            {
                var extensionsEnumerator = extensions.GetEnumerator();

                while (extensionsEnumerator.MoveNext())
                {
                    var extension = extensionsEnumerator.Current;
                    // Each extension's RawData is added as the extension value under its OID and
                    // critical flag.
                    requestGenerator.AddExtension(new DerObjectIdentifier(extension.Oid.Value), extension.Critical, extension.RawData);
                }
            }

            BigInteger bouncyNonce;
            // A null nonce sends no nonce. An empty array asks for one derived from the clock and
            // tick count. Any other bytes are read as an unsigned big-endian number, so {0x01,
            // 0x00} gives 256.
            if (nonce != null)
            {
                if (nonce.Length > 0)
                    bouncyNonce = new BigInteger(1, nonce);
                else
                    bouncyNonce = BigInteger.ValueOf(DateTime.Now.Ticks + Environment.TickCount);
            }
            else
            {
                bouncyNonce = null;
            }

            // The imprint is computed here with DigestUtilities, so hashAlgorithm must be a name
            // that both it and HashAlgorithmOids.All accept.
            var request = requestGenerator.Generate(HashAlgorithmOids.All.ToValue(hashAlgorithm), DigestUtilities.CalculateDigest(hashAlgorithm, data), bouncyNonce);

            var response = new TimeStampResponse(timeStampClient.GetTimeStampResponse(request.GetEncoded()));
            // Validate throws on a response that does not match the request, such as a different
            // nonce or imprint, instead of returning a status.
            response.Validate(request);

            var bouncyToken = response.TimeStampToken;
            // A response without a token becomes a failed result. Its failure info, when present,
            // goes into the exception message.
            if (bouncyToken == null)
                return new CryptoServiceOperationResult<Byte[]>(new CryptographicException("No TimeStampToken: {0}", response.GetFailInfo()?.ToString()));

            return new CryptoServiceOperationResult<Byte[]>(bouncyToken.GetEncoded());
        }

        /// <summary>
        /// Builds an OCSP request for one certificate and adds a nonce extension. The CertID is
        /// built from the issuer certificate and the subject's serial number. The responder's raw
        /// reply is returned without parsing or checking.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> GetOnlineCertificateStatusProtocolResponseImpl(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, String url, IDigitalId certificate, IDigitalId issuer, String certIdHashAgorithm)
        {
            var requestGenerator = new OcspReqGenerator();
            // The nonce comes from the clock plus the tick count. Its bytes are wrapped as an
            // OCTET STRING, and that encoding is itself the extension's OCTET STRING value.
            var nonceExtension = new X509Extension(false, new DerOctetString(new DerOctetString(BigInteger.ValueOf(DateTime.Now.Ticks + Environment.TickCount).ToByteArray()).GetEncoded()));
            requestGenerator.SetRequestExtensions(new X509Extensions(new Dictionary<DerObjectIdentifier, X509Extension>
            {
                { OcspObjectIdentifiers.PkixOcspNonce, nonceExtension }
            }));

            // certIdHashAgorithm selects the hash used for the issuer name and key hashes inside
            // the CertID.
            var certificateId = new CertificateID(HashAlgorithmOids.All.ToValue(certIdHashAgorithm), BouncyCastleDigitalId.Get(issuer).PrivateKeyCertificatePair.Value, BouncyCastleDigitalId.Get(certificate).PrivateKeyCertificatePair.Value.SerialNumber);
            requestGenerator.AddRequest(certificateId);

            var request = requestGenerator.Generate();
            return new CryptoServiceOperationResult<Byte[]>(onlineCertificateStatusProtocolClient.GetOnlineCertificateStatusProtocolResponse(url, request.GetEncoded()));
        }

        private static CryptoServiceOperationResult<String> GetSignatureAlgorithmIdentifierImpl(IDigitalId digitalId, String hashAlgorithm)
        {
            // The certificate's key algorithm OID decides the branch; the private key plays no
            // part.
            var bouncyPublicKeyAlgorithmOid = BouncyCastleDigitalId.Get(digitalId).PrivateKeyCertificatePair.Value.CertificateStructure.SubjectPublicKeyInfo.AlgorithmID.Algorithm.Id;
            var bouncyHashAlgorithmOid = HashAlgorithmOids.All.ToValue(hashAlgorithm);

            // Maps key algorithm and hash to an XML Signature algorithm URI. Only SHA-1, SHA-256
            // and SHA-512 are covered, and DSA covers only the first two. Any other pair, such as
            // RSA with SHA-384, falls out of the switch to NotSupported.
            switch (bouncyPublicKeyAlgorithmOid)
            {
                case "1.2.840.113549.1.1.1":    // rsaEncryption
                    switch (bouncyHashAlgorithmOid)
                    {
                        case "1.3.14.3.2.26":   // sha1
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2000/09/xmldsig#rsa-sha1");

                        case "2.16.840.1.101.3.4.2.1":  // sha256
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2001/04/xmldsig-more#rsa-sha256");

                        case "2.16.840.1.101.3.4.2.3":  // sha512
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2001/04/xmldsig-more#rsa-sha512");
                    }
                    break;

                case "1.2.840.10040.4.1":       // dsaEncryption
                    switch (bouncyHashAlgorithmOid)
                    {
                        case "1.3.14.3.2.26":   // sha1
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2000/09/xmldsig#dsa-sha1");
                        
                        case "2.16.840.1.101.3.4.2.1":  // sha256
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2009/xmldsig11#dsa-sha256");
                    }
                    break;

                case "1.2.840.10045.2.1":        // id-ecPublicKey
                    switch (bouncyHashAlgorithmOid)
                    {
                        case "1.3.14.3.2.26":       // sha1
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha1");

                        case "2.16.840.1.101.3.4.2.1":      // sha256
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha256");

                        case "2.16.840.1.101.3.4.2.3":      // sha512
                            return new CryptoServiceOperationResult<String>("http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha512");
                    }
                    break;
            }

            return new CryptoServiceOperationResult<String>(CryptoServiceOperationStatus.NotSupported);
        }

        /// <summary>
        /// Signs data with the id's key and returns the raw signature bytes. The algorithm name
        /// comes from the shared helpers, and ECDSA names are switched to the plain variant. ECDSA
        /// output is therefore fixed-length r followed by s, not a DER SEQUENCE.
        /// </summary>
        private CryptoServiceOperationResult<Byte[]> SignImpl(Byte[] data, IDigitalId digitalId, String hashAlgorithm, Object rsaSignaturePadding)
        {
            var bouncyDigitalId = BouncyCastleDigitalId.Get(digitalId);

            var bouncySignatureAlgorithm = BouncyCastleHelpers.GetSignatureAlgorithmBouncyCastleName(BouncyCastleHelpers.CreateSignatureAlgorithmIdentifier(bouncyDigitalId, null, hashAlgorithm, rsaSignaturePadding));
            // Only the last occurrence of ECDSA is replaced: a name such as SHA256WITHECDSA
            // becomes SHA256WITHPLAIN-ECDSA.
            if (bouncySignatureAlgorithm.EndsWith("ECDSA"))
                bouncySignatureAlgorithm = bouncySignatureAlgorithm.Substring(0, bouncySignatureAlgorithm.LastIndexOf("ECDSA")) + "PLAIN-ECDSA";
            var bouncySigner = bouncyDigitalId.CreateSigner(true, null, hashAlgorithm, rsaSignaturePadding, bouncySignatureAlgorithm);            
            // The whole buffer is fed to the signer in one call before the signature is generated.
            bouncySigner.BlockUpdate(data, 0, data.Length);

            return new CryptoServiceOperationResult<Byte[]>(bouncySigner.GenerateSignature());
        }

        /// <summary>
        /// Issues an X.509 v3 certificate for the given public key, signed with the issuer's key.
        /// An issuer with no source makes the subject name serve as issuer name as well, giving a
        /// self-issued certificate.
        /// </summary>
        private static CryptoServiceOperationResult<Byte[]> CreateCertificateImpl(String subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, Byte[] serialNumber, X509ExtensionCollection extensions, String hashAlgorithm, Object rsaSignaturePadding)
        {
            var bouncySignatureFactory = new X509V3CertificateGenerator();

            // The reverse flag flips the order of the name's components when encoded, so "CN=a,
            // O=b" is stored with O first.
            var bouncySubjectName = new X509Name(true, subjectName);
            bouncySignatureFactory.SetSubjectDN(bouncySubjectName);

            // Rebuilds SubjectPublicKeyInfo from the .NET PublicKey: the algorithm OID, the
            // optional parameters parsed from their DER, and the raw key bits.
            var bouncySubjectPublicKeyInfo = new SubjectPublicKeyInfo(new AlgorithmIdentifier(new DerObjectIdentifier(subjectPublicKey.Oid.Value), subjectPublicKey.EncodedParameters != null ? Asn1Object.FromByteArray(subjectPublicKey.EncodedParameters.RawData) : null), subjectPublicKey.EncodedKeyValue.RawData);
            bouncySignatureFactory.SetPublicKey(PublicKeyFactory.CreateKey(bouncySubjectPublicKeyInfo));
            bouncySignatureFactory.SetNotBefore(notBefore.UtcDateTime);
            bouncySignatureFactory.SetNotAfter(notAfter.UtcDateTime);
            BigInteger bouncySerialNumber;
            // A caller serial is read as big-endian two's complement, so a first byte of 0x80 or
            // more gives a negative number. Without one, a random non-negative serial of up to 160
            // bits is generated.
            if (serialNumber != null)
                bouncySerialNumber = new BigInteger(serialNumber);
            else
                bouncySerialNumber = new BigInteger(160, new SecureRandom());
            bouncySignatureFactory.SetSerialNumber(bouncySerialNumber);

            // Each extension's RawData must be one complete DER value. It is parsed and re-added
            // under its OID and critical flag.
            if (extensions != null && extensions.Count > 0)
            {
                var extensionsEnumerator = extensions.GetEnumerator();

                while (extensionsEnumerator.MoveNext())
                {
                    var extension = extensionsEnumerator.Current;
                    bouncySignatureFactory.AddExtension(extension.Oid.Value, extension.Critical, Asn1Object.FromByteArray(extension.RawData));
                }
            }

            var issuerDigitalId = BouncyCastleDigitalId.Get(issuer);
            // The issuer DN is taken from the issuer's certificate only when the issuer has a
            // source.
            bouncySignatureFactory.SetIssuerDN(issuer.Source != null ? issuerDigitalId.PrivateKeyCertificatePair.Value.SubjectDN : bouncySubjectName);

            // Signing goes through the issuer's digital id with the requested hash and padding;
            // the subject public key info is handed to the factory as well.
            var bouncySignatureVerifierFactory = new SignatureVerifierFactoryBouncyCastleDigitalId(issuerDigitalId, bouncySubjectPublicKeyInfo, hashAlgorithm, rsaSignaturePadding);
            return new CryptoServiceOperationResult<Byte[]>(bouncySignatureFactory.Generate(bouncySignatureVerifierFactory).GetEncoded());
        }

        /// <summary>
        /// Minimal certificate store for the CMS generator, backed by the certificates of the
        /// digital ids added to it.
        /// </summary>
        private sealed class BouncyCastleDigitalIdStore : IX509Store
        {
            /// <summary>
            /// Ids that are equal are held once, so repeated Add calls for the same id embed one
            /// certificate.
            /// </summary>
            private readonly HashSet<BouncyCastleDigitalId> digitalIds = new HashSet<BouncyCastleDigitalId>();

            public void Add(BouncyCastleDigitalId digitalId) => this.digitalIds.Add(digitalId);

            public ICollection GetMatches(IX509Selector selector)
            {
                var certificates = new List<X509Certificate>();

                foreach (var digitalId in this.digitalIds)
                {
                    var certificate = digitalId.PrivateKeyCertificatePair.Value;
                    // A null selector returns every certificate in the store.
                    if (selector == null || selector.Match(certificate))
                        certificates.Add(certificate);
                }

                return certificates;
            }
        }

        /// <summary>
        /// Turns one BouncyCastle signer info into a CmsSignerInfo. It finds the signer's
        /// certificate in the embedded store and maps it to the DigitalId created in
        /// DecodeCmsSignedDataImpl. The flag records whether the signer is identified by subject
        /// key identifier rather than issuer and serial.
        /// </summary>
        private static CmsSignerInfo ConvertSignerInfo(SignerInformation signerInformation, IX509Store certificates, Dictionary<X509Certificate, IDigitalId> digitalIds)
        {
            var certificate = certificates.GetMatches(signerInformation.SignerID).OfType<X509Certificate>().SingleOrDefault();

            // A signer whose certificate is not embedded gets a null digital id. A matched
            // certificate is always a key of digitalIds, because both come from the same store.
            return new CmsSignerInfo(signerInformation.Version, signerInformation.SignerID.SubjectKeyIdentifier != null, certificate != null ? digitalIds[certificate] : null, signerInformation.DigestAlgorithmID.Algorithm.Id, ConvertCryptoAttributeObjectArray(signerInformation.SignedAttributes), signerInformation.EncryptionAlgorithmID.Algorithm.Id, signerInformation.GetSignature(), ConvertCryptoAttributeObjectArray(signerInformation.UnsignedAttributes));
        }

        /// <summary>
        /// Converts a BouncyCastle attribute into the program form, with each value DER-encoded
        /// separately in set order.
        /// </summary>
        private static CryptoAttributeObject ConvertCryptoAttributeObjectBack(Org.BouncyCastle.Asn1.Cms.Attribute attribute)
        {
            var values = new Byte[attribute.AttrValues.Count][];
            for (int i = 0; i < values.Length; i++) values[i] = attribute.AttrValues[i].GetDerEncoded();
            return new CryptoAttributeObject(attribute.AttrType.Id, values);
        }
        
        /// <summary>
        /// Reverse direction: each value must be a complete ASN.1 encoding, and the parsed values
        /// are gathered into a DER SET under the attribute's OID.
        /// </summary>
        private static Org.BouncyCastle.Asn1.Cms.Attribute ConvertCryptoAttributeObjectBack(CryptoAttributeObject attributeObj)
        {
            var values = new Asn1EncodableVector(attributeObj.Values.Count);
            for (int i = 0; i < attributeObj.Values.Count; i++) values.Add(Asn1Object.FromByteArray(attributeObj.Values[i]));
            return new Org.BouncyCastle.Asn1.Cms.Attribute(new DerObjectIdentifier(attributeObj.Oid.Value), new DerSet(values));
        }

        private static CryptoAttributeObject[] ConvertCryptoAttributeObjectArray(AttributeTable attributes)
        {
            // Null and empty tables both return the shared empty array instead of allocating.
            if (attributes == null || attributes.Count == 0)
            {
                return Empty<CryptoAttributeObject>.Array;
            }

            var values = attributes.ToAsn1EncodableVector();
            var attributeObjs = new CryptoAttributeObject[values.Count];

            for (int i = 0; i < attributeObjs.Length; i++) attributeObjs[i] = ConvertCryptoAttributeObjectBack((Org.BouncyCastle.Asn1.Cms.Attribute)values[i]);

            return attributeObjs;
        }
        
        /// <summary>
        /// Builds an AttributeTable from the program attributes, in list order, for the CMS
        /// attribute generators.
        /// </summary>
        private static AttributeTable ConvertCryptoAttributeObjectListBack(IList<CryptoAttributeObject> attributes)
        {
            var values = new Asn1EncodableVector(attributes.Count);
            for (int i = 0; i < attributes.Count; i++) values.Add(ConvertCryptoAttributeObjectBack(attributes[i]));
            return new AttributeTable(values);
        }

        /// <summary>
        /// Returns the signer's key identifier. It is read from the certificate's
        /// SubjectKeyIdentifier extension when present; otherwise it is computed as a SHA-1
        /// identifier from the public key info.
        /// </summary>
        private static byte[] GetSubjectKeyIdentifier(Org.BouncyCastle.X509.X509Certificate certificate)
        {
            var extensionValue = certificate.GetExtensionValue(X509Extensions.SubjectKeyIdentifier);

            // The extension value arrives as extnValue octets holding a DER OCTET STRING, whose
            // contents are the identifier; hence the double unwrap.
            return extensionValue != null ? Asn1OctetString.GetInstance(Asn1Object.FromByteArray(extensionValue.GetOctets())).GetOctets() : SubjectKeyIdentifier.CreateSha1KeyIdentifier(SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(certificate.GetPublicKey())).GetKeyIdentifier();
        }

        /// <summary>
        /// Signed-attribute generator that keeps the caller's attributes and adds only content type
        /// and message digest when they are missing.
        /// </summary>
        private sealed class DefaultSignedAttributeTableGenerator : CmsAttributeTableGenerator
        {
            private readonly AttributeTable attributes;

            public DefaultSignedAttributeTableGenerator(AttributeTable attributes)
            {
                this.attributes = attributes;
            }

            public AttributeTable GetAttributes(IDictionary parameters)
            {
                // Entries are keyed by attribute type, so a caller attribute of either type is
                // kept as is and blocks the default from being added.
                var dictionary = this.attributes == null ? new Hashtable() : this.attributes.ToDictionary();
                
                // Content type is added only when the CMS generator supplies one among its
                // parameters.
                if (parameters.Contains(CmsAttributeTableParameter.ContentType) && !dictionary.Contains(CmsAttributes.ContentType))
                {
                    var attribute = new Org.BouncyCastle.Asn1.Cms.Attribute(CmsAttributes.ContentType, new DerSet((DerObjectIdentifier)parameters[CmsAttributeTableParameter.ContentType]));
                    dictionary[attribute.AttrType] = attribute;
                }

                // The message digest normally comes from the generator's Digest parameter. A
                // caller-supplied digest attribute is kept without being checked against the
                // content.
                if (!dictionary.Contains(CmsAttributes.MessageDigest))
                {
                    var attribute = new Org.BouncyCastle.Asn1.Cms.Attribute(CmsAttributes.MessageDigest, new DerSet(new DerOctetString((Byte[])parameters[CmsAttributeTableParameter.Digest])));
                    dictionary[attribute.AttrType] = attribute;
                }

                return new AttributeTable(dictionary);
            }
        }

        /// <summary>
        /// Reads a RevocationInfoArchival SEQUENCE. Tag 0 holds CRLs and tag 1 holds OCSP
        /// responses, and each element is stored as its DER encoding. Other tags are skipped. Every
        /// element must be tagged, or the foreach cast throws.
        /// </summary>
        private static RevocationInfoArchival DecodeRevocationInfoArchival(Asn1Object value)
        {
            var rawRevocationInfoArchival = new RevocationInfoArchival();

            foreach (Asn1TaggedObject rawData in (Asn1Sequence)value)
            {
                switch (rawData.TagNo)
                {
                    case 0:
                    {
                        // GetObject returns the content under the explicit tag, which must be a
                        // SEQUENCE of CRLs.
                        foreach (Asn1Object rawCrl in (Asn1Sequence)rawData.GetObject())
                            rawRevocationInfoArchival.CertificateRevocationLists.Add(rawCrl.GetDerEncoded());

                        break;
                    }

                    case 1:
                    {
                        // Each OCSP entry is re-encoded as DER, so BER input comes out in DER
                        // form.
                        foreach (Asn1Object rawOcsp in (Asn1Sequence)rawData.GetObject())
                            rawRevocationInfoArchival.OnlineCertificateStatusProtocolResponses.Add(rawOcsp.GetDerEncoded());

                        break;
                    }
                }
            }

            return rawRevocationInfoArchival;
        }

        /// <summary>
        /// Converts an ETSI SignaturePolicyId into the program type. Each qualifier is dispatched
        /// on its OID into the URI, user notice, document specification or unknown form.
        /// </summary>
        private static SignaturePolicyId DecodeSignaturePolicyId(Asn1Object value)
        {
            var rawSignaturePolicyId = Org.BouncyCastle.Asn1.Esf.SignaturePolicyId.GetInstance(value);
            var rawSigPolicyQualifiers = rawSignaturePolicyId.GetSigPolicyQualifiers();
            var sigPolicyQualifiers = rawSigPolicyQualifiers != null
                                          ? Array.ConvertAll(rawSigPolicyQualifiers, rawSigPolicyQualifier =>
                                                {
                                                    switch (rawSigPolicyQualifier.SigPolicyQualifierId.Id)
                                                    {
                                                        case "1.2.840.113549.1.9.16.5.1":
                                                            // The qualifier must be an IA5String here; any other
                                                            // type fails the cast.
                                                            return SigPolicyQualifierInfo.CreateUri(((DerIA5String)rawSigPolicyQualifier.SigQualifier).GetString());

                                                        case "1.2.840.113549.1.9.16.5.2":
                                                        {
                                                            // The notice reference sequence of organization and
                                                            // numbers is present only when the first element is a
                                                            // sequence; the explicit text is the last element.
                                                            var rawUserNotice = ((Asn1Sequence)rawSigPolicyQualifier.SigQualifier).Count > 0 ? ((Asn1Sequence)rawSigPolicyQualifier.SigQualifier)[0] as Asn1Sequence : null;
                                                            var organization = rawUserNotice != null ? DisplayText.GetInstance(rawUserNotice[0]).GetString() : null;
                                                            // Each reference number must fit in an Int32, since
                                                            // IntValueExact throws otherwise.
                                                            var rawReferenceNumbers = rawUserNotice != null ? ((Asn1Sequence)rawUserNotice[1]).Cast<DerInteger>().Select(i => i.IntValueExact).ToArray() : null;
                                                            var referenceNumbers = rawReferenceNumbers;
                                                            // Explicit text exists only past the notice
                                                            // reference. A sequence [reference, text] has count
                                                            // 2 > 1, so its last element is the text;
                                                            // [reference] alone gives null.
                                                            var explicitText = ((Asn1Sequence)rawSigPolicyQualifier.SigQualifier).Count > (rawUserNotice != null ? 1 : 0) ? DisplayText.GetInstance(((Asn1Sequence)rawSigPolicyQualifier.SigQualifier)[((Asn1Sequence)rawSigPolicyQualifier.SigQualifier).Count - 1]).GetString() : null;

                                                            return SigPolicyQualifierInfo.CreateUserNotice(organization, referenceNumbers, explicitText);
                                                        }

                                                        case "0.4.0.19122.2.1":
                                                        {
                                                            String documentSpecificationId = null;
                                                            String documentSpecificationUri = null;
                                                            // The document specification is either an OID or an
                                                            // IA5String URI; any other type fails the cast.
                                                            if (rawSigPolicyQualifier.SigQualifier is DerObjectIdentifier rawDocumentSpecificationObjectIdentifier)
                                                                documentSpecificationId = rawDocumentSpecificationObjectIdentifier.Id;
                                                            else
                                                                documentSpecificationUri = ((DerIA5String)rawSigPolicyQualifier.SigQualifier).GetString();

                                                            return SigPolicyQualifierInfo.CreateDocumentSpecification(documentSpecificationId, documentSpecificationUri);
                                                        }

                                                        default:
                                                            // Unrecognized qualifiers keep their OID and the DER
                                                            // of the qualifier value, which
                                                            // EncodeSignaturePolicyId writes back unchanged.
                                                            return SigPolicyQualifierInfo.CreateUnknown(rawSigPolicyQualifier.SigPolicyQualifierId.Id, ((Asn1Encodable)rawSigPolicyQualifier.SigQualifier).GetDerEncoded());
                                                    }
                                                })
                                          : null;

            // Absent qualifiers stay null rather than becoming an empty array, and
            // EncodeSignaturePolicyId treats null the same way.
            return new SignaturePolicyId(rawSignaturePolicyId.SigPolicyIdentifier.Id, rawSignaturePolicyId.SigPolicyHash.HashAlgorithm.Algorithm.Id, rawSignaturePolicyId.SigPolicyHash.GetHashValue(), sigPolicyQualifiers);
        }

        private static String GetStringFromUriGeneralName(GeneralName uriGeneralName)
        {
            // A URI GeneralName holds an IA5String under an implicit tag, hence explicit is false.
            return DerIA5String.GetInstance((Asn1TaggedObject)uriGeneralName.ToAsn1Object(), false).GetString();
        }

        /// <summary>
        /// Collects URIs from fullName distribution points. Relative names and non-URI general
        /// names are skipped.
        /// </summary>
        private static CrlDistributionPointsExtension DecodeCrlDistributionPointsExtension(Asn1Object value)
        {
            var urls = new List<String>();

            foreach (var distributionPoint in CrlDistPoint.GetInstance(value).GetDistributionPoints())
            {
                var distributionPointName = distributionPoint.DistributionPointName;

                if (distributionPointName.PointType == DistributionPointName.FullName)
                {
                    foreach (var generalName in ((GeneralNames)distributionPointName.Name).GetNames())
                    {
                        if (generalName.TagNo == GeneralName.UniformResourceIdentifier)
                            urls.Add(GetStringFromUriGeneralName(generalName));
                    }
                }
            }

            return CrlDistributionPointsExtension.Create(urls.ToArray());
        }

        /// <summary>
        /// Sorts URI access locations by access method into the OCSP list and the CA-issuers list.
        /// Other methods and non-URI locations are dropped.
        /// </summary>
        private static AuthorityInfoAccessExtension DecodeAuthorityInfoAccessExtension(Asn1Object value)
        {
            var caIssuersUrls = new List<String>();
            var ocspUrls = new List<String>();

            foreach (var accessDescription in AuthorityInformationAccess.GetInstance(value).GetAccessDescriptions())
            {
                var accessLocation = accessDescription.AccessLocation;

                if (accessLocation.TagNo == GeneralName.UniformResourceIdentifier)
                {
                    switch (accessDescription.AccessMethod.Id)
                    {
                        case "1.3.6.1.5.5.7.48.1":
                            ocspUrls.Add(GetStringFromUriGeneralName(accessLocation));
                            break;

                        case "1.3.6.1.5.5.7.48.2":
                            caIssuersUrls.Add(GetStringFromUriGeneralName(accessLocation));
                            break;
                    }
                }
            }

            return AuthorityInfoAccessExtension.Create(caIssuersUrls.ToArray(), ocspUrls.ToArray());
        }

        /// <summary>
        /// Only a URI GeneralName yields a URL; any other name type creates the extension with a
        /// null url.
        /// </summary>
        private static TimestampExtension DecodeTimestampExtension(Asn1Object value)
        {
            String url = null;
            var bouncyGeneralName = GeneralName.GetInstance(value);

            if (bouncyGeneralName.TagNo == GeneralName.UniformResourceIdentifier)
                url = GetStringFromUriGeneralName(bouncyGeneralName);

            return TimestampExtension.Create(url);
        }

        /// <summary>
        /// Mirror of DecodeRevocationInfoArchival. Each non-empty list becomes an explicitly tagged
        /// SEQUENCE (0 for CRLs, 1 for OCSP), and an empty list is omitted. Every entry must be one
        /// full ASN.1 encoding.
        /// </summary>
        private static Asn1Encodable EncodeRevocationInfoArchival(RevocationInfoArchival value)
        {
            var asn1Components = new Asn1EncodableVector();

            if (value.CertificateRevocationLists.Count > 0)
                asn1Components.Add(new DerTaggedObject(true, 0, new DerSequence(value.CertificateRevocationLists.Select(crl => Asn1Object.FromByteArray(crl)).ToArray())));

            if (value.OnlineCertificateStatusProtocolResponses.Count > 0)
                asn1Components.Add(new DerTaggedObject(true, 1, new DerSequence(value.OnlineCertificateStatusProtocolResponses.Select(ocsp => Asn1Object.FromByteArray(ocsp)).ToArray())));

            return new DerSequence(asn1Components);
        }

        /// <summary>
        /// Mirror of DecodeSignaturePolicyId. Each qualifier is rebuilt from its OID and the
        /// matching stored fields, and null qualifiers stay absent from the encoding.
        /// </summary>
        private static Asn1Encodable EncodeSignaturePolicyId(SignaturePolicyId value)
        {
            var sigPolicyQualifiers = value.Qualifiers != null
                                          ? Array.ConvertAll(value.Qualifiers, sigPolicyQualifier =>
                                                {
                                                    switch (sigPolicyQualifier.Id)
                                                    {
                                                        case "1.2.840.113549.1.9.16.5.1":
                                                            // The validating IA5String constructor throws when
                                                            // the URI contains characters outside IA5.
                                                            return new Org.BouncyCastle.Asn1.Esf.SigPolicyQualifierInfo(new DerObjectIdentifier(sigPolicyQualifier.Id), new DerIA5String(sigPolicyQualifier.Uri, true));

                                                        case "1.2.840.113549.1.9.16.5.2":
                                                        {
                                                            var userNotice = new Asn1EncodableVector();

                                                            // A notice reference is written only when an
                                                            // organization is set, and then the reference
                                                            // numbers array is required as well.
                                                            if (sigPolicyQualifier.UserNoticeReferenceOrganization != null)
                                                                userNotice.Add(new DerSequence(new DisplayText(sigPolicyQualifier.UserNoticeReferenceOrganization), new DerSequence(Array.ConvertAll(sigPolicyQualifier.UserNoticeReferenceNumbers, i => new DerInteger(i)))));
                                                            if (sigPolicyQualifier.UserNoticeExplicitText != null)
                                                                userNotice.Add(new DisplayText(sigPolicyQualifier.UserNoticeExplicitText));

                                                            return new Org.BouncyCastle.Asn1.Esf.SigPolicyQualifierInfo(new DerObjectIdentifier(sigPolicyQualifier.Id), new DerSequence(userNotice));
                                                        }

                                                        case "0.4.0.19122.2.1":
                                                        {
                                                            var documentSpecificationId = new DerObjectIdentifier(sigPolicyQualifier.Id);
                                                            // An OID document specification takes precedence
                                                            // over a URI when both are set.
                                                            Asn1Encodable documentSpecification = sigPolicyQualifier.DocumentSpecificationId != null ? (Asn1Encodable)new DerObjectIdentifier(sigPolicyQualifier.DocumentSpecificationId) : (Asn1Encodable)new DerIA5String(sigPolicyQualifier.DocumentSpecificationUri, true);

                                                            return new Org.BouncyCastle.Asn1.Esf.SigPolicyQualifierInfo(documentSpecificationId, documentSpecification);
                                                        }

                                                        default:
                                                            // Unknown qualifiers are written back from their
                                                            // stored encoding, which must parse as one ASN.1
                                                            // value.
                                                            return new Org.BouncyCastle.Asn1.Esf.SigPolicyQualifierInfo(new DerObjectIdentifier(sigPolicyQualifier.Id), Asn1Object.FromByteArray(sigPolicyQualifier.UnknownSigQualifier));
                                                    }
                                                })
                                          : null;

            // The policy hash uses an AlgorithmIdentifier with absent parameters, and the hash
            // value is written as an OCTET STRING.
            var signaturePolicyId = new Org.BouncyCastle.Asn1.Esf.SignaturePolicyId(new DerObjectIdentifier(value.Id), new OtherHashAlgAndValue(new AlgorithmIdentifier(new DerObjectIdentifier(value.HashAlgorithmId)), new DerOctetString(value.HashValue)), sigPolicyQualifiers);

            return signaturePolicyId;
        }
    }
}
