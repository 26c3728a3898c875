/*
 * Adapts the crypto service to the BouncyCastle library. It reads certificates, CRLs and OCSP
 * responses, builds and verifies CMS signed data, requests time stamps and OCSP responses, signs
 * data, creates certificates, and converts a fixed set of types to and from ASN.1. Each Core
 * override, except ConvertCspParametersToCertificateCore, first checks the static load flag set
 * once by the static constructor and returns NotAvailable when it is false; otherwise it forwards
 * to a private Impl method. The Impl methods turn each IDigitalId into a BouncyCastleDigitalId and
 * work on its key/certificate pair. Helper converters move attributes, signer infos and ETSI/Adobe
 * structures between this library's types and BouncyCastle ASN.1 objects in both directions.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Office.Cryptography.Adobe;
using RalsaLin.Office.Cryptography.Cms;
using RalsaLin.Office.Cryptography.Etsi;
using RalsaLin.Office.Cryptography.Tsp;
using RalsaLin.Office.Cryptography.X509;
using RalsaLin.Office.Cryptography.X509.Transports;
using RalsaLin.Office.IO;
using Org.BouncyCastle.Asn1;
using Org.BouncyCastle.Asn1.Cms;
using Org.BouncyCastle.Asn1.Esf;
using Org.BouncyCastle.Asn1.Ess;
using Org.BouncyCastle.Asn1.Ocsp;
using Org.BouncyCastle.Asn1.Tsp;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Cms;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Signers;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Ocsp;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.Tsp;
using Org.BouncyCastle.X509;
using Org.BouncyCastle.X509.Store;
using AsnSigPolicyQualifierInfo = Org.BouncyCastle.Asn1.Esf.SigPolicyQualifierInfo;
using AttributeTable = Org.BouncyCastle.Asn1.Cms.AttributeTable;
using CmsSignedData = Org.BouncyCastle.Cms.CmsSignedData;
using MessageImprint = RalsaLin.Office.Cryptography.Tsp.MessageImprint;
using SignaturePolicyId = RalsaLin.Office.Cryptography.Etsi.SignaturePolicyId;
using Time = Org.BouncyCastle.Asn1.Cms.Time;
using X509Certificate = Org.BouncyCastle.X509.X509Certificate;
using X509Extension = Org.BouncyCastle.Asn1.X509.X509Extension;

namespace RalsaLin.Office.Cryptography.Impl.BouncyCastle
{

    /// <summary>
    /// The class has no instance fields, so every instance behaves the same; its only shared state
    /// is the static load flag.
    /// </summary>
    internal sealed class BouncyCastleCryptoService : CryptoService
    {

        #region Nested types

        /// <summary>
        /// Read-only certificate store over a set of digital ids, built so
        /// CmsSignedDataGenerator.AddCertificates can pull the certificates that go into the CMS
        /// certificate set. Only the certificate half of each pair is ever returned, never the key.
        /// </summary>
        private sealed class BouncyCastleDigitalIdStore : IX509Store
        {
            /// <summary>
            /// A HashSet, so adding an id that compares equal to one already held has no effect and
            /// its certificate is embedded once.
            /// </summary>
            private readonly HashSet<BouncyCastleDigitalId> digitalIds = new HashSet<BouncyCastleDigitalId>();

            public void Add(BouncyCastleDigitalId digitalId)
            {
                digitalIds.Add(digitalId);
            }

            /// <summary>
            /// A null selector matches everything, which returns every held certificate; otherwise
            /// only certificates the selector accepts. A new list is built on each call, and its
            /// order follows the set's enumeration order.
            /// </summary>
            public ICollection GetMatches(IX509Selector selector)
            {
                var matches = new List<X509Certificate>();
                foreach (var digitalId in digitalIds)
                {
                    var cert = digitalId.PrivateKeyCertificatePair.Value;
                    if ((selector == null) || selector.Match(cert))
                    {
                        matches.Add(cert);
                    }
                }
                return matches;
            }
        }

        /// <summary>
        /// Signed-attribute generator used when the caller supplies signed attributes. It keeps the
        /// caller's attributes and adds the content-type and message-digest attributes that CMS
        /// signed attributes need when they are missing.
        /// </summary>
        private sealed class DefaultSignedAttributeTableGenerator : CmsAttributeTableGenerator
        {
            private readonly AttributeTable attributes;

            /// <summary>
            /// A null table is accepted and treated as an empty set of attributes in GetAttributes.
            /// </summary>
            public DefaultSignedAttributeTableGenerator(AttributeTable attributes)
            {
                this.attributes = attributes;
            }

            public AttributeTable GetAttributes(IDictionary parameters)
            {
                // The working map is keyed by attribute OID, so the checks below are simple
                // lookups and at most one attribute per OID ends up in the result.
                var existingAttributes = attributes == null ? new System.Collections.Hashtable() : attributes.ToDictionary();

                // Content type is added only when the generator passed one and the caller did not
                // supply its own; a caller-supplied content-type attribute wins.
                if (parameters.Contains(CmsAttributeTableParameter.ContentType) && !existingAttributes.Contains(Org.BouncyCastle.Asn1.Cms.CmsAttributes.ContentType))
                {
                    var contentTypeAttribute = new Org.BouncyCastle.Asn1.Cms.Attribute(Org.BouncyCastle.Asn1.Cms.CmsAttributes.ContentType, new DerSet((DerObjectIdentifier)parameters[CmsAttributeTableParameter.ContentType]));
                    existingAttributes[contentTypeAttribute.AttrType] = contentTypeAttribute;
                }

                // The digest comes from the generator's Digest parameter, computed over the
                // content. A caller-supplied messageDigest attribute is kept unchanged, so its
                // value rather than the computed digest is what gets signed.
                if (!existingAttributes.Contains(Org.BouncyCastle.Asn1.Cms.CmsAttributes.MessageDigest))
                {
                    var messageDigestAttribute = new Org.BouncyCastle.Asn1.Cms.Attribute(Org.BouncyCastle.Asn1.Cms.CmsAttributes.MessageDigest, new DerSet(new DerOctetString((byte[])parameters[CmsAttributeTableParameter.Digest])));
                    existingAttributes[messageDigestAttribute.AttrType] = messageDigestAttribute;
                }

                // The table is rebuilt from the map, so attribute order follows the map and not
                // the order the caller gave.
                return new AttributeTable(existingAttributes);
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Provider name reported for this implementation.
        /// </summary>
        public override string Name
        {
            get
            {
                return "BouncyCastle";
            }
        }

        public override string HelpLink
        {
            get
            {
                return "https://www.nuget.org/packages/BouncyCastle/";
            }
        }

        #endregion

        #region CryptoService overrides

        /// <summary>
        /// The returned data pairs a flag telling whether the id holds a private key with the
        /// certificate data of its certificate.
        /// </summary>
        protected override CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(IDigitalId digitalId)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<DigitalIdData>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetDigitalIdDataImpl(digitalId);
        }

        /// <summary>
        /// Certificate data only, without the private-key flag of GetDigitalIdDataCore.
        /// </summary>
        protected override CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData> GetCertificateDataCore(IDigitalId digitalId)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetCertificateDataImpl(digitalId);
        }

        /// <summary>
        /// The raw data may hold several certificates; the result has one entry per parsed
        /// certificate.
        /// </summary>
        protected override CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData[]> GetCertificatesDataCore(byte[] rawData)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetCertificatesDataImpl(rawData);
        }

        /// <summary>
        /// Parsing is left to the BouncyCastle-backed data class built from the raw bytes.
        /// </summary>
        protected override CryptoServiceOperationResult<CertificateRevocationListData> GetCertificateRevocationListDataCore(byte[] rawData)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<CertificateRevocationListData>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetCertificateRevocationListDataImpl(rawData);
        }

        /// <summary>
        /// Parsing is left to the BouncyCastle-backed data class built from the raw bytes.
        /// </summary>
        protected override CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataCore(byte[] rawData)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetOnlineCertificateStatusProtocolResponseDataImpl(rawData);
        }

        /// <summary>
        /// Size in bits as chosen per key type in GetPublicKeySizeImpl; unsupported key types give
        /// NotSupported.
        /// </summary>
        protected override CryptoServiceOperationResult<int> GetPublicKeySizeCore(IDigitalId digitalId)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<int>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetPublicKeySizeImpl(digitalId);
        }

        /// <summary>
        /// Returns the DER of a SigningCertificateV2 structure describing the given certificate.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Core(RalsaLin.Office.Cryptography.X509.CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GenerateEssSigningCertificateV2Impl(certificateData, hashAlgorithm, includeIssuerAndSerial);
        }

        /// <summary>
        /// With detached set, the content is hashed and signed but not embedded in the output.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataCore(CmsSigner signer, Stream content, bool detached)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GenerateCmsSignedDataImpl(signer, content, detached);
        }

        /// <summary>
        /// Only the first signer info is checked; further signers are not looked at.
        /// </summary>
        protected override CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureCore(byte[] cmsSignedDataBytes, Stream content)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<bool>(CryptoServiceOperationStatus.NotAvailable);
            }
            return VerifyFirstCmsSignerInfoSignatureImpl(cmsSignedDataBytes, content);
        }

        /// <summary>
        /// The attributes are appended to the unsigned attributes of the first signer info only.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return AddFirstCmsSignerInfoUnsignedAttributesImpl(cmsSignedDataBytes, attributes);
        }

        /// <summary>
        /// The reencode flag decides whether the raw bytes kept in the result are a fresh DER
        /// encoding or the caller's input bytes.
        /// </summary>
        protected override CryptoServiceOperationResult<RalsaLin.Office.Cryptography.Cms.CmsSignedData> DecodeCmsSignedDataCore(byte[] cmsSignedDataBytes, bool reencode)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<RalsaLin.Office.Cryptography.Cms.CmsSignedData>(CryptoServiceOperationStatus.NotAvailable);
            }
            return DecodeCmsSignedDataImpl(cmsSignedDataBytes, reencode);
        }

        /// <summary>
        /// Extracts only the message imprint (hash algorithm and digest) from an encoded TSTInfo.
        /// </summary>
        protected override CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintCore(byte[] tstInfoDataBytes)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<MessageImprint>(CryptoServiceOperationStatus.NotAvailable);
            }
            return DecodeTstInfoMessageImprintImpl(tstInfoDataBytes);
        }

        /// <summary>
        /// Returns NotSupported without checking the load flag, so the answer is the same whether
        /// or not the library is present.
        /// </summary>
        protected override CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(CspParameters cspParameters)
        {
            return new CryptoServiceOperationResult<X509Certificate2>(CryptoServiceOperationStatus.NotSupported);
        }

        /// <summary>
        /// Wraps an already computed hash in a DER DigestInfo.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GenerateDigestInfoCore(string hashAlgorithm, byte[] hash)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GenerateDigestInfoImpl(hashAlgorithm, hash);
        }

        /// <summary>
        /// Converts an ECDSA/DSA signature between the DER form and the fixed-width plain form; n
        /// is the group order.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatCore(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return ConvertDSASignatureFormatImpl(signature, n, dstFormat);
        }

        /// <summary>
        /// Only the types listed in DecodeAsnImpl are handled; others come back as an error result.
        /// </summary>
        protected override CryptoServiceOperationResult<object> DecodeAsnCore(byte[] encodedData, Type decodedType)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<object>(CryptoServiceOperationStatus.NotAvailable);
            }
            return DecodeAsnImpl(encodedData, decodedType);
        }

        /// <summary>
        /// Only the types listed in EncodeAsnImpl are handled; others come back as an error result.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> EncodeAsnCore(object value, bool isDer)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return EncodeAsnImpl(value, isDer);
        }

        /// <summary>
        /// Builds the time-stamp request here, while the transport is left to the given client.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GetTimeStampTokenCore(ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid, byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetTimeStampTokenImpl(timeStampClient, data, hashAlgorithm, requestedPolicyOid, nonce, requestSignerCertificates, extensions);
        }

        /// <summary>
        /// Builds the OCSP request here, while the transport is left to the given client.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseCore(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetOnlineCertificateStatusProtocolResponseImpl(onlineCertificateStatusProtocolClient, url, certificate, issuer, certIdHashAgorithm);
        }

        /// <summary>
        /// Maps key type and hash to an XML signature algorithm identifier string.
        /// </summary>
        protected override CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierCore(IDigitalId digitalId, string hashAlgorithm)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<string>(CryptoServiceOperationStatus.NotAvailable);
            }
            return GetSignatureAlgorithmIdentifierImpl(digitalId, hashAlgorithm);
        }

        /// <summary>
        /// Signs raw data, hashing it as part of signing, and returns ECDSA signatures in plain
        /// form.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> SignCore(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return SignImpl(data, digitalId, hashAlgorithm, rsaSignaturePadding);
        }

        /// <summary>
        /// Returns the DER encoding of a new X.509 v3 certificate signed by the issuer id.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> CreateCertificateCore(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
        {
            if (!isBouncyCastleLoaded)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
            }
            return CreateCertificateImpl(subjectName, subjectPublicKey, issuer, notBefore, notAfter, serialNumber, extensions, hashAlgorithm, rsaSignaturePadding);
        }

        #endregion

        #region Private static functions

        /// <summary>
        /// Written only by the static constructor, so it is fixed for the rest of the process once
        /// the type is initialized.
        /// </summary>
        private static readonly bool isBouncyCastleLoaded;

        /// <summary>
        /// Runs once before the type is first used. Only a FileNotFoundException naming the
        /// BouncyCastle.Crypto assembly is turned into a false flag; any other exception escapes
        /// the type initializer as a TypeInitializationException and leaves the class unusable.
        /// </summary>
        static BouncyCastleCryptoService()
        {
            try
            {
                // The type reference sits in a separate method, so resolving the assembly happens
                // when that method is called, inside this try, and a missing assembly is caught
                // here.
                isBouncyCastleLoaded = IsBouncyCastleLoaded();
            }
            catch (FileNotFoundException ex) when (ex.FileName.StartsWith("BouncyCastle.Crypto, Version=", StringComparison.Ordinal))
            {
                isBouncyCastleLoaded = false;
            }
        }

        /// <summary>
        /// When the assembly resolves, typeof never yields null, so this returns true; the only
        /// other outcome is an exception.
        /// </summary>
        private static bool IsBouncyCastleLoaded()
        {
            return typeof(CmsSignedDataGenerator) != null; // Fails (throws) if the assembly is not present.
        }

        /// <summary>
        /// pair.Key being non-null is what makes the private-key flag true; the certificate data
        /// comes from the X509Certificate overload further down.
        /// </summary>
        private static CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataImpl(IDigitalId digitalId)
        {
            var digitalIdImpl = BouncyCastleDigitalId.Get(digitalId);
            var pair = digitalIdImpl.PrivateKeyCertificatePair;
            return new CryptoServiceOperationResult<DigitalIdData>(new DigitalIdData(pair.Key != null, GetCertificateDataImpl(pair.Value)));
        }

        /// <summary>
        /// pair.Value is a BouncyCastle X509Certificate, so this calls the static overload that
        /// builds CertificateData from a certificate, and its result is wrapped.
        /// </summary>
        private static CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData> GetCertificateDataImpl(IDigitalId digitalId)
        {
            var digitalIdImpl = BouncyCastleDigitalId.Get(digitalId);
            var pair = digitalIdImpl.PrivateKeyCertificatePair;
            return new CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData>(GetCertificateDataImpl(pair.Value));
        }

        /// <summary>
        /// The parser returns every certificate it finds in rawData; the array is sized from that
        /// count and filled in enumeration order.
        /// </summary>
        private static CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData[]> GetCertificatesDataImpl(byte[] rawData)
        {
            var certificates = new X509CertificateParser().ReadCertificates(rawData);
            var certificateDataArray = new RalsaLin.Office.Cryptography.X509.CertificateData[certificates.Count];

            int i = 0;
            foreach (X509Certificate certificate in certificates)
            {
                certificateDataArray[i] = GetCertificateDataImpl(certificate);
                i++;
            }

            return new CryptoServiceOperationResult<RalsaLin.Office.Cryptography.X509.CertificateData[]>(certificateDataArray);
        }

        /// <summary>
        /// No parsing happens in this method itself; the raw bytes go straight to the data class.
        /// </summary>
        private static CryptoServiceOperationResult<CertificateRevocationListData> GetCertificateRevocationListDataImpl(byte[] rawData)
        {
            return new CryptoServiceOperationResult<CertificateRevocationListData>(new BouncyCastleCertificateRevocationListData(rawData));
        }

        /// <summary>
        /// No parsing happens in this method itself; the raw bytes go straight to the data class.
        /// </summary>
        private static CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataImpl(byte[] rawData)
        {
            return new CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>(new BouncyCastleOnlineCertificateStatusProtocolResponseData(rawData));
        }

        /// <summary>
        /// Builds the library-neutral view of a certificate. Names are kept as DER bytes, and the
        /// serial number becomes lowercase hex without leading zeros; for example, serial 4096
        /// gives "1000". The public key algorithm maps to a known Oid when AsymmetricAlgorithmOids
        /// knows it; otherwise an Oid whose friendly name is its own dotted value is used. The full
        /// DER encoding is kept as raw data.
        /// </summary>
        private static RalsaLin.Office.Cryptography.X509.CertificateData GetCertificateDataImpl(X509Certificate certificate)
        {
            string algorithmKey = certificate.CertificateStructure.SubjectPublicKeyInfo.AlgorithmID.Algorithm.Id;
            X509Extensions bcExtensions = certificate.CertificateStructure.TbsCertificate.Extensions;
            List<CertificateExtension> extensions = new List<CertificateExtension>();
            // Certificates without an extensions block give an empty extension array rather than
            // null.
            if (bcExtensions != null)
            {
                foreach (DerObjectIdentifier oid in bcExtensions.ExtensionOids)
                {
                    X509Extension bcExtension = bcExtensions.GetExtension(oid);
                    // GetOctets returns the contents of the extnValue OCTET STRING, that is, the
                    // DER of the extension's own structure without the wrapper.
                    extensions.Add(new CertificateExtension(oid.Id, bcExtension.IsCritical, bcExtension.Value.GetOctets()));
                }
            }
            return new RalsaLin.Office.Cryptography.X509.CertificateData(
                new RalsaLin.Office.Cryptography.X509.CertificateName(certificate.SubjectDN.GetDerEncoded()),
                new RalsaLin.Office.Cryptography.X509.CertificateName(certificate.IssuerDN.GetDerEncoded()),
                certificate.SerialNumber.ToString(16),
                certificate.NotBefore,
                certificate.NotAfter,
                AsymmetricAlgorithmOids.All.FromValue(algorithmKey) ?? new Oid(algorithmKey, algorithmKey),
                extensions.ToArray(),
                certificate.GetEncoded()
            );
        }

        /// <summary>
        /// The size reported depends on the key type: RSA gives the modulus bit length, DSA the bit
        /// length of prime P, and EC the bit length of the group order N. For example, a 2048-bit
        /// modulus gives 2048, and a key on a curve with a 256-bit order gives 256. BitLength
        /// counts significant bits, so it is not rounded to whole bytes. Any other key type gives
        /// NotSupported.
        /// </summary>
        private static CryptoServiceOperationResult<int> GetPublicKeySizeImpl(IDigitalId digitalId)
        {
            var digitalIdImpl = BouncyCastleDigitalId.Get(digitalId);
            var publicKey = digitalIdImpl.PrivateKeyCertificatePair.Value.GetPublicKey();
            if (publicKey is Org.BouncyCastle.Crypto.Parameters.RsaKeyParameters rsaPublicKey)
            {
                return new CryptoServiceOperationResult<int>(rsaPublicKey.Modulus.BitLength);
            }
            else if (publicKey is Org.BouncyCastle.Crypto.Parameters.DsaPublicKeyParameters dsaPublicKey)
            {
                return new CryptoServiceOperationResult<int>(dsaPublicKey.Parameters.P.BitLength);
            }
            else if (publicKey is Org.BouncyCastle.Crypto.Parameters.ECPublicKeyParameters ecPublicKey)
            {
                return new CryptoServiceOperationResult<int>(ecPublicKey.Parameters.N.BitLength);
            }
            else
            {
                return new CryptoServiceOperationResult<int>(CryptoServiceOperationStatus.NotSupported);
            }
        }

        /// <summary>
        /// Builds a SigningCertificateV2 holding one EssCertIDv2 and no policies. The certificate
        /// hash covers the certificate's full DER encoding under hashAlgorithm. The algorithm
        /// identifier is written without parameters.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Impl(RalsaLin.Office.Cryptography.X509.CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial)
        {
            DerObjectIdentifier hashOid = DigestUtilities.GetObjectIdentifier(hashAlgorithm);
            byte[] hash = DigestUtilities.CalculateDigest(hashAlgorithm, certificateData.RawData);

            IssuerSerial issuerSerial = null;
            // Issuer and serial are optional in EssCertIDv2; when wanted, the certificate is
            // parsed again from its raw bytes to get them.
            if (includeIssuerAndSerial)
            {
                var certificate = new X509CertificateParser().ReadCertificate(certificateData.RawData);
                // The issuer goes in as a single directory-name GeneralName, beside the serial as
                // an INTEGER.
                issuerSerial = new IssuerSerial(new GeneralNames(new GeneralName(certificate.IssuerDN)), new DerInteger(certificate.SerialNumber));
            }

            var signingCertificateList = new SigningCertificateV2(new EssCertIDv2(new AlgorithmIdentifier(hashOid), hash, issuerSerial));
            return new CryptoServiceOperationResult<byte[]>(signingCertificateList.GetDerEncoded());
        }

        /// <summary>
        /// Builds CMS signed data for one signer. The hash defaults to SHA256 and must be known to
        /// HashAlgorithmOids. Certificates go into the certificate set, and signed and unsigned
        /// attributes are converted. The signer is added either through a builder, when the private
        /// key is external, or with the key directly. Signers whose id source is CspParameters
        /// (isPkcs11Signer) are identified by subject key identifier, and all others by their
        /// certificate.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataImpl(CmsSigner signer, Stream content, bool detached)
        {
            var signerDigitalIdImpl = BouncyCastleDigitalId.Get(signer.DigitalId);
            var hashAlgorithm = signer.HashAlgorithm ?? "SHA256";
            var hashAlgorithmOid = HashAlgorithmOids.All.FromFriendlyName(hashAlgorithm);
            // The error message shows signer.HashAlgorithm as given, so it can be empty when the
            // null-to-SHA256 default was in play.
            if (hashAlgorithmOid == null)
            {
                return new CryptoServiceOperationResult<byte[]>(new InvalidOperationException(string.Format("Hash algorithm '{0}' is not supported.", signer.HashAlgorithm)));
            }
            var signedDataGen = new CmsSignedDataGenerator();
            var isPkcs11Signer = signer.DigitalId.Source is CspParameters;
            // For an isPkcs11Signer id, the signer's own certificate is left out of the
            // certificate set and only the extra DigitalIds are embedded; with no extras, no
            // certificate set is added at all.
            if (!isPkcs11Signer || signer.DigitalIds.Count > 0)
            {
                var digitalIds = new BouncyCastleDigitalIdStore();
                if (!isPkcs11Signer)
                {
                    digitalIds.Add(signerDigitalIdImpl);
                }

                foreach (var digitalId in signer.DigitalIds)
                {
                    digitalIds.Add(BouncyCastleDigitalId.Get(digitalId));
                }

                signedDataGen.AddCertificates(digitalIds);
            }

            // A null generator means no signed attributes, which the external-key branch below
            // treats as a direct signature over the content.
            var signedAttributeTable = signer.SignedAttributes.Count > 0 ? new DefaultSignedAttributeTableGenerator(ConvertCryptoAttributeObjectListBack(signer.SignedAttributes)) : null;
            var unsignedAttributeTable = signer.UnsignedAttributes.Count > 0 ? new SimpleAttributeTableGenerator(ConvertCryptoAttributeObjectListBack(signer.UnsignedAttributes)) : null;
            // An external private key cannot be handed to AddSigner as a key object, so signing
            // goes through a signature factory wrapping the digital id.
            if (signerDigitalIdImpl.HasExternalPrivateKey)
            {
                var signerInfoGenBuilder = new SignerInfoGeneratorBuilder();
                if (signedAttributeTable == null)
                {
                    // Without signed attributes, the signature is computed over the content itself
                    // instead of over an attribute set.
                    signerInfoGenBuilder.SetDirectSignature(true);
                }
                else
                {
                    signerInfoGenBuilder.WithSignedAttributeGenerator(signedAttributeTable);
                }

                if (unsignedAttributeTable != null)
                {
                    signerInfoGenBuilder.WithUnsignedAttributeGenerator(unsignedAttributeTable);
                }

                var factory = new SignatureVerifierFactoryBouncyCastleDigitalId(signerDigitalIdImpl, null, hashAlgorithm, signer.RSASignaturePadding);
                // The signer identifier is chosen here: a subject key identifier for
                // isPkcs11Signer, otherwise the certificate, from which issuer and serial are
                // taken.
                var signerInfoGen = isPkcs11Signer ? signerInfoGenBuilder.Build(factory, GetSubjectKeyIdentifier(signerDigitalIdImpl.PrivateKeyCertificatePair.Value)) : signerInfoGenBuilder.Build(factory, signerDigitalIdImpl.PrivateKeyCertificatePair.Value);

                signedDataGen.AddSignerInfoGenerator(signerInfoGen);
            }
            else
            {
                var key = signerDigitalIdImpl.PrivateKeyCertificatePair.Key;
                // The signature algorithm OID is derived from the certificate's public key
                // algorithm OID, the hash OID and the RSA padding.
                string encryptionAlgorithmOid = SignatureAlgorithmOids.Get(signerDigitalIdImpl.PrivateKeyCertificatePair.Value.CertificateStructure.SubjectPublicKeyInfo.AlgorithmID.Algorithm.Id, hashAlgorithmOid.Value, signer.RSASignaturePadding);
                // Only for the hash OID 1.3.36.3.2.1, two derived signature OIDs are swapped for
                // the key algorithm OIDs labelled RSA and EC public key in
                // GetSignatureAlgorithmIdentifierImpl; any other value passes through unchanged.
                if (hashAlgorithmOid.Value == "1.3.36.3.2.1")
                {
                    switch (encryptionAlgorithmOid)
                    {
                        case "1.3.36.3.3.1.2":
                            {
                                encryptionAlgorithmOid = "1.2.840.113549.1.1.1";
                                break;
                            }
                        case "1.3.36.3.3.2.2":
                            {
                                encryptionAlgorithmOid = "1.2.840.10045.2.1";
                                break;
                            }
                    }
                }

                // Signer identification mirrors the external-key branch: a subject key identifier
                // for isPkcs11Signer, otherwise the certificate.
                if (isPkcs11Signer)
                {
                    signedDataGen.AddSigner(key, GetSubjectKeyIdentifier(signerDigitalIdImpl.PrivateKeyCertificatePair.Value), encryptionAlgorithmOid, hashAlgorithmOid.Value, signedAttributeTable, unsignedAttributeTable);
                }
                else
                {
                    signedDataGen.AddSigner(key, signerDigitalIdImpl.PrivateKeyCertificatePair.Value, encryptionAlgorithmOid, hashAlgorithmOid.Value, signedAttributeTable, unsignedAttributeTable);
                }
            }

            CmsProcessable contentCopy;
            // With the streamed form, the caller's stream is read during Generate, so it must stay
            // readable and positioned until Generate returns.
            if (detached && signer.SignedAttributes.Count > 0)
            {
                // Must use the non buffered version. In this case, the content snapshot will be taken under the Generate call statement
                contentCopy = new CmsProcessableInputStream(content);
            }
            else
            {
                // Content snapshot is taken now.
                contentCopy = new CmsProcessableByteArray(content.GetBufferOrToArray());
            }
            // The second argument tells Generate whether to encapsulate the content, so detached
            // output carries no content. The result is DER encoded.
            var encodedData = signedDataGen.Generate(contentCopy, !detached).GetEncoded("DER");
            return new CryptoServiceOperationResult<byte[]>(encodedData);
        }

        /// <summary>
        /// Checks only the cryptographic signature of the first signer against the matching
        /// certificate embedded in the CMS. It does not check the chain, revocation or validity
        /// dates. Missing certificates give false.
        /// </summary>
        private static CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureImpl(byte[] cmsSignedDataBytes, Stream content)
        {
            CmsSignedData signedData;
            if (content != null)
            {
                // When a content is explicitly provided, always put this content on second place to prevent the ContentInfo element
                // to take precedence over the externally provide content, as this external content was potentially checked to be
                // the good content.
                signedData = new CmsSignedData(new CmsProcessableByteArray(content.GetBufferOrToArray()), cmsSignedDataBytes);
            }
            else
            {
                signedData = new CmsSignedData(cmsSignedDataBytes);
            }

            // Only certificates embedded in the CMS are searched; none are supplied from outside.
            var chain = signedData.GetCertificates("COLLECTION");
            // First throws when the structure has no signer infos, so that case surfaces as an
            // exception rather than false.
            var signer = signedData.GetSignerInfos().GetSigners().Cast<SignerInformation>().First();
            // SingleOrDefault gives null when no embedded certificate matches the signer id, which
            // yields false; two matching certificates make it throw.
            var cert = chain.GetMatches(signer.SignerID).OfType<X509Certificate>().SingleOrDefault();
            bool isValid = cert != null ? signer.Verify(cert) : false;
            return new CryptoServiceOperationResult<bool>(isValid);
        }

        /// <summary>
        /// Decodes the CMS, appends converted attributes to the first signer's existing unsigned
        /// attributes, or to an empty set when there are none, and re-encodes as DER. The signer
        /// store is replaced by one holding only the updated signer info.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesImpl(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            var signedData = new CmsSignedData(cmsSignedDataBytes);
            var signer = signedData.GetSignerInfos().GetSigners().Cast<SignerInformation>().First();
            // Existing unsigned attributes come first and new ones follow in the collection's
            // enumeration order; an OID already present is not merged, the new attribute is simply
            // added.
            var unsignedAttributes = signer.UnsignedAttributes?.ToAsn1EncodableVector() ?? new Asn1EncodableVector();
            foreach (var attribute in attributes)
            {
                unsignedAttributes.Add(ConvertCryptoAttributeObjectBack(attribute));
            }
            // ReplaceUnsignedAttributes returns a new signer info; the signature and signed
            // attributes are untouched, so the signature stays valid.
            signer = SignerInformation.ReplaceUnsignedAttributes(signer, new AttributeTable(unsignedAttributes));
            signedData = CmsSignedData.ReplaceSigners(signedData, new SignerInformationStore(signer));
            return new CryptoServiceOperationResult<byte[]>(signedData.GetEncoded("DER"));
        }

        /// <summary>
        /// Converts a BouncyCastle CMS structure into this library's CmsSignedData: encapsulated
        /// content bytes, one IDigitalId per distinct embedded certificate, converted signer infos,
        /// and the raw encoding.
        /// </summary>
        private static CryptoServiceOperationResult<RalsaLin.Office.Cryptography.Cms.CmsSignedData> DecodeCmsSignedDataImpl(byte[] cmsSignedDataBytes, bool reencode)
        {
            var data = new CmsSignedData(cmsSignedDataBytes);

            byte[] content;
            // Detached signatures have no signed content, so the content becomes an empty array
            // rather than null.
            if (data.SignedContent != null)
            {
                using (var stream = new MemoryStream())
                {
                    data.SignedContent.Write(stream);
                    content = stream.ToArray();
                }
            }
            else
            {
                content = Empty<byte>.Array;
            }

            var certificates = data.GetCertificates("COLLECTION");
            var certificateMatches = certificates.GetMatches(null);
            var certificateIds = new Dictionary<X509Certificate, IDigitalId>();
            // The dictionary holds each distinct certificate once, so one created DigitalId is
            // shared by the certificate array and by every signer info that points to it.
            foreach (X509Certificate cert in certificateMatches)
            {
                if (!certificateIds.ContainsKey(cert))
                {
                    certificateIds.Add(cert, new DigitalId(cert.GetEncoded()));
                }
            }

            var certificateIdArray = new IDigitalId[certificateIds.Count];
            certificateIds.Values.CopyTo(certificateIdArray, 0);

            var signerInfos = data.GetSignerInfos().GetSigners();
            var convertedSignerInfos = new RalsaLin.Office.Cryptography.Cms.CmsSignerInfo[signerInfos.Count];
            int i = 0;
            // Each signer info is resolved against the same store and dictionary, so the
            // IDigitalId a signer references is the same object found in certificateIdArray.
            foreach (SignerInformation signerInfo in signerInfos)
            {
                convertedSignerInfos[i] = ConvertSignerInfo(signerInfo, certificates, certificateIds);
                i++;
            }

            var convertedCmsSignedData = new RalsaLin.Office.Cryptography.Cms.CmsSignedData(
                data.Version,
                new CmsContentInfo(data.SignedContentType.Id, content),
                certificateIdArray,
                convertedSignerInfos,
                reencode ? data.GetEncoded("DER") : cmsSignedDataBytes
            );

            return new CryptoServiceOperationResult<RalsaLin.Office.Cryptography.Cms.CmsSignedData>(convertedCmsSignedData);
        }

        /// <summary>
        /// Parses the bytes as a TSTInfo and returns the hash algorithm OID and digest value of its
        /// message imprint; nothing else from the token is kept.
        /// </summary>
        private static CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintImpl(byte[] tstInfoDataBytes)
        {
            var asnObject = Asn1Object.FromByteArray(tstInfoDataBytes);
            var info = new TimeStampTokenInfo(TstInfo.GetInstance(asnObject));
            var messageImprint = new MessageImprint(info.MessageImprintAlgOid, info.GetMessageImprintDigest());
            return new CryptoServiceOperationResult<MessageImprint>(messageImprint);
        }

        /// <summary>
        /// The hash OID is looked up by name and paired with explicit NULL parameters. The hash
        /// bytes are copied as given, and their length is not checked against the algorithm.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> GenerateDigestInfoImpl(string hashAlgorithm, byte[] hash)
        {
            var hashAlgorithmPkcsOid = HashAlgorithmOids.All.ToValue(hashAlgorithm);
            return new CryptoServiceOperationResult<byte[]>(new DigestInfo(new AlgorithmIdentifier(new DerObjectIdentifier(hashAlgorithmPkcsOid), DerNull.Instance), hash).GetDerEncoded());
        }

        /// <summary>
        /// A Plain target means the input is in Standard (DER SEQUENCE of r and s) form, and a
        /// Standard target means the input is plain. The input is decoded to r and s and then
        /// re-encoded in the target form.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatImpl(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
        {
            IDsaEncoding srcFormatEncoding;
            IDsaEncoding dstFormatEncoding;

            switch (dstFormat)
            {
                case DSASignatureFormat.Plain:
                    srcFormatEncoding = StandardDsaEncoding.Instance;
                    dstFormatEncoding = PlainDsaEncoding.Instance;
                    break;
                case DSASignatureFormat.Standard:
                    srcFormatEncoding = PlainDsaEncoding.Instance;
                    dstFormatEncoding = StandardDsaEncoding.Instance;
                    break;
                default:
                    srcFormatEncoding = null;
                    dstFormatEncoding = null;
                    break;
            }

            // BigInteger(byte[]) reads n as a big-endian two's-complement number. The plain
            // encoding pads r and s each to the byte length of n; for a 256-bit order, a plain
            // signature is 64 bytes.
            BigInteger num = new BigInteger(n);
            var decoded = srcFormatEncoding.Decode(num, signature);
            signature = dstFormatEncoding.Encode(num, decoded[0], decoded[1]);

            return new CryptoServiceOperationResult<byte[]>(signature);
        }

        /// <summary>
        /// Parses the bytes once and then shapes the result by the requested type. A mismatch
        /// between the data and the type, such as asking for an Oid when the data is an OCTET
        /// STRING, throws InvalidCastException from the casts below instead of returning an error
        /// result.
        /// </summary>
        private static CryptoServiceOperationResult<object> DecodeAsnImpl(byte[] encodedData, Type decodedType)
        {
            var asnObject = Asn1Object.FromByteArray(encodedData);
            if (decodedType == typeof(Oid))
            {
                string value = ((DerObjectIdentifier)asnObject).Id;
                return new CryptoServiceOperationResult<object>(new Oid(value, value));
            }
            else if (decodedType == typeof(byte[]))
            {
                return new CryptoServiceOperationResult<object>(((Asn1OctetString)asnObject).GetOctets());
            }
            else if (decodedType == typeof(DateTime))
            {
                // Time accepts either ASN.1 time form, so UTCTime and GeneralizedTime both decode
                // here.
                return new CryptoServiceOperationResult<object>(new Time(asnObject).Date);
            }
            else if (decodedType == typeof(DateTimeOffset))
            {
                // The offset of the resulting DateTimeOffset follows the Kind of the DateTime that
                // Time.Date returns.
                return new CryptoServiceOperationResult<object>(new DateTimeOffset(new Time(asnObject).Date));
            }
            else if (decodedType == typeof(RevocationInfoArchival))
            {
                return new CryptoServiceOperationResult<object>(DecodeRevocationInfoArchival(asnObject));
            }
            else if (decodedType == typeof(SignaturePolicyId))
            {
                return new CryptoServiceOperationResult<object>(DecodeSignaturePolicyId(asnObject));
            }
            else if (decodedType == typeof(CrlDistributionPointsExtension))
            {
                return new CryptoServiceOperationResult<object>(DecodeCrlDistributionPointsExtension(asnObject));
            }
            else if (decodedType == typeof(AuthorityInfoAccessExtension))
            {
                return new CryptoServiceOperationResult<object>(DecodeAuthorityInfoAccessExtension(asnObject));
            }
            else if (decodedType == typeof(TimestampExtension))
            {
                return new CryptoServiceOperationResult<object>(DecodeTimestampExtension(asnObject));
            }
            else
            {
                // Unsupported types are reported inside the result, not thrown.
                return new CryptoServiceOperationResult<object>(new InvalidOperationException(string.Format("Decoding from ASN.1 to type '{0}' is not supported.", decodedType)));
            }
        }

        /// <summary>
        /// Encodes a value by its runtime type; the isDer flag picks both the octet-string class
        /// and the final DER or BER encoding. A null or unsupported value leaves result null and
        /// produces an error result.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> EncodeAsnImpl(object value, bool isDer)
        {
            Asn1Encodable result = null;
            // Oid is tested first with as, so an Oid is never mistaken for any later type.
            var oidValue = value as Oid;
            if (oidValue != null)
            {
                result = new DerObjectIdentifier(oidValue.Value);
            }
            else if (value is byte[] blobValue)
            {
                result = isDer ? new DerOctetString(blobValue) : (Asn1Encodable)new BerOctetString(blobValue);
            }
            else if (value is DateTime timeValue)
            {
                // ToUniversalTime shifts Local and Unspecified values to UTC and leaves Utc values
                // as they are, so the time encoded is always UTC.
                result = new Time(timeValue.ToUniversalTime());
            }
            else if (value is DateTimeOffset dateTimeOffsetValue)
            {
                result = new Time(dateTimeOffsetValue.UtcDateTime);
            }
            else if (value is RevocationInfoArchival revocationInfoArchivalValue)
            {
                result = EncodeRevocationInfoArchival(revocationInfoArchivalValue);
            }
            else if (value is SignaturePolicyId signaturePolicyIdValue)
            {
                result = EncodeSignaturePolicyId(signaturePolicyIdValue);
            }

            if (result != null)
            {
                string format = isDer ? "DER" : "BER";
                return new CryptoServiceOperationResult<byte[]>(result.GetEncoded(format));
            }
            else
            {
                // For a null value, string.Format leaves the placeholder empty in the message.
                return new CryptoServiceOperationResult<byte[]>(new InvalidOperationException(string.Format("Encoding object '{0}' to ASN.1 is not supported.", value)));
            }
        }

        /// <summary>
        /// Builds an RFC 3161 style time-stamp request for the hash of data, sends its DER through
        /// the client, and checks the response against the request. Returns the encoded token, or
        /// an error result carrying the failure info when the response holds none.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> GetTimeStampTokenImpl(ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid, byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions)
        {
            var reqGen = new TimeStampRequestGenerator();
            if (requestedPolicyOid != null)
            {
                reqGen.SetReqPolicy(requestedPolicyOid);
            }

            reqGen.SetCertReq(requestSignerCertificates);
            if (extensions != null)
            {
                var enumerator = extensions.GetEnumerator();
                while (enumerator.MoveNext())
                {
                    var extension = enumerator.Current;
                    reqGen.AddExtension(new DerObjectIdentifier(extension.Oid.Value), extension.Critical, extension.RawData);
                }
            }

            // A null nonce sends no nonce. An empty array asks for one made from clock ticks plus
            // the tick count. Other bytes are read as an unsigned big-endian number; for example,
            // {0x01, 0x00} gives 256.
            BigInteger nonceValue = nonce != null ? (nonce.Length > 0 ? new BigInteger(1, nonce) : BigInteger.ValueOf(DateTime.Now.Ticks + Environment.TickCount)) : null;
            // The digest is computed here from data under hashAlgorithm and paired with the OID of
            // the same name, so the two always agree.
            var req = reqGen.Generate(HashAlgorithmOids.All.ToValue(hashAlgorithm), DigestUtilities.CalculateDigest(hashAlgorithm, data), nonceValue);
            var response = new TimeStampResponse(timeStampClient.GetTimeStampResponse(req.GetEncoded()));
            // Validate throws when the response does not belong to this request; such a mismatch
            // escapes as an exception rather than an error result.
            response.Validate(req);
            var timeStampToken = response.TimeStampToken;
            if (timeStampToken == null)
            {
                return new CryptoServiceOperationResult<byte[]>(new CryptographicException(@"No TimeStampToken: {0}", response.GetFailInfo().ToString()));
            }

            return new CryptoServiceOperationResult<byte[]>(timeStampToken.GetEncoded());
        }

        /// <summary>
        /// Builds a single-certificate OCSP request with a nonce extension and returns the
        /// responder's raw bytes; the response is neither parsed nor checked here.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseImpl(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
        {
            var ocspReqGenerator = new OcspReqGenerator();
            // The nonce is the big-integer bytes of clock ticks plus tick count in an OCTET
            // STRING, whose DER is wrapped again as the non-critical extension value.
            var nonce = new X509Extension(false, new DerOctetString(new DerOctetString(BigInteger.ValueOf(DateTime.Now.Ticks + Environment.TickCount).ToByteArray()).GetEncoded()));
            ocspReqGenerator.SetRequestExtensions(new X509Extensions(new Dictionary<DerObjectIdentifier, X509Extension>() { { OcspObjectIdentifiers.PkixOcspNonce, nonce } }));
            // The certificate id hashes the issuer certificate's name and key under
            // certIdHashAgorithm, and carries the serial number of the certificate being checked.
            var certificateId = new CertificateID(HashAlgorithmOids.All.ToValue(certIdHashAgorithm), BouncyCastleDigitalId.Get(issuer).PrivateKeyCertificatePair.Value, BouncyCastleDigitalId.Get(certificate).PrivateKeyCertificatePair.Value.SerialNumber);
            ocspReqGenerator.AddRequest(certificateId);
            var ocspReq = ocspReqGenerator.Generate();
            return new CryptoServiceOperationResult<byte[]>(onlineCertificateStatusProtocolClient.GetOnlineCertificateStatusProtocolResponse(url, ocspReq.GetEncoded()));
        }

        /// <summary>
        /// Maps the certificate's public key OID and the hash OID to an XML signature algorithm
        /// identifier. Supported pairs are RSA and EC with SHA-1, SHA-256 or SHA-512, and DSA with
        /// SHA-1 or SHA-256. Every other pair, such as RSA with a hash not listed, falls through a
        /// break to NotSupported.
        /// </summary>
        private static CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierImpl(IDigitalId digitalId, string hashAlgorithm)
        {
            var digitalIdImpl = BouncyCastleDigitalId.Get(digitalId);
            string encryptionAlgorithmOid = digitalIdImpl.PrivateKeyCertificatePair.Value.CertificateStructure.SubjectPublicKeyInfo.AlgorithmID.Algorithm.Id;
            string hashAlgorithmOid = HashAlgorithmOids.All.ToValue(hashAlgorithm);

            switch (encryptionAlgorithmOid)
            {
                case "1.2.840.113549.1.1.1": // RSA
                    switch (hashAlgorithmOid)
                    {
                        case "1.3.14.3.2.26": // SHA-1
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2000/09/xmldsig#rsa-sha1");
                        case "2.16.840.1.101.3.4.2.1": // SHA-256
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2001/04/xmldsig-more#rsa-sha256");
                        case "2.16.840.1.101.3.4.2.3": // SHA-512
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2001/04/xmldsig-more#rsa-sha512");
                    }
                    break;
                case "1.2.840.10040.4.1": // DSA
                    switch (hashAlgorithmOid)
                    {
                        case "1.3.14.3.2.26": // SHA-1
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2000/09/xmldsig#dsa-sha1");
                        case "2.16.840.1.101.3.4.2.1": // SHA-256
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2009/xmldsig11#dsa-sha256");
                    }
                    break;
                case "1.2.840.10045.2.1": // EC public key
                    switch (hashAlgorithmOid)
                    {
                        case "1.3.14.3.2.26": // SHA-1
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha1");
                        case "2.16.840.1.101.3.4.2.1": // SHA-256
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha256");
                        case "2.16.840.1.101.3.4.2.3": // SHA-512
                            return new CryptoServiceOperationResult<string>("http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha512");
                    }
                    break;
            }

            return new CryptoServiceOperationResult<string>(CryptoServiceOperationStatus.NotSupported);
        }

        /// <summary>
        /// Signs data with the id's key. The BouncyCastle algorithm name is derived from the key,
        /// hash and padding, and ECDSA names are switched to their plain variant. Uses no instance
        /// state.
        /// </summary>
        private CryptoServiceOperationResult<byte[]> SignImpl(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
        {
            var digitalIdImpl = BouncyCastleDigitalId.Get(digitalId);
            var bouncyCastleAlgorithmName = BouncyCastleHelpers.GetSignatureAlgorithmBouncyCastleName(BouncyCastleHelpers.CreateSignatureAlgorithmIdentifier(digitalIdImpl, null, hashAlgorithm, rsaSignaturePadding));

            // Use the plain ECDSA signature encoding instead of the DER one
            if (bouncyCastleAlgorithmName.EndsWith("ECDSA"))
            {
                // Only the last "ECDSA" is replaced, so a name like "SHA256WITHECDSA" becomes
                // "SHA256WITHPLAIN-ECDSA"; the signature is then fixed-width r followed by s
                // instead of a DER SEQUENCE.
                bouncyCastleAlgorithmName = bouncyCastleAlgorithmName.Substring(0, bouncyCastleAlgorithmName.LastIndexOf("ECDSA")) + "PLAIN-ECDSA";
            }

            ISigner signer = digitalIdImpl.CreateSigner(true, null, hashAlgorithm, rsaSignaturePadding, bouncyCastleAlgorithmName);
            // All data is fed in one update, so the signer hashes the full input before signing.
            signer.BlockUpdate(data, 0, data.Length);
            return new CryptoServiceOperationResult<byte[]>(signer.GenerateSignature());
        }

        /// <summary>
        /// Builds and signs an X.509 v3 certificate. When issuer.Source is null, the issuer name is
        /// the subject name; otherwise it is the issuer certificate's subject. Signing goes through
        /// the factory wrapping the issuer id, which also receives the subject public key info.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> CreateCertificateImpl(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
{
            var certGen = new X509V3CertificateGenerator();

            // The reverse flag makes the name components encode starting from the last one written
            // in subjectName.
            var subjectCertificateName = new X509Name(true, subjectName);
            certGen.SetSubjectDN(subjectCertificateName);

            // The .NET public key is rebuilt as a SubjectPublicKeyInfo from its algorithm OID, its
            // parameters when present and its key bits, then turned into a BouncyCastle key.
            var subjectPublicKeyInfo = new SubjectPublicKeyInfo(new AlgorithmIdentifier(new DerObjectIdentifier(subjectPublicKey.Oid.Value), subjectPublicKey.EncodedParameters != null ? Asn1Object.FromByteArray(subjectPublicKey.EncodedParameters.RawData) : null), subjectPublicKey.EncodedKeyValue.RawData);
            certGen.SetPublicKey(Org.BouncyCastle.Security.PublicKeyFactory.CreateKey(subjectPublicKeyInfo));
            certGen.SetNotBefore(notBefore.UtcDateTime);
            certGen.SetNotAfter(notAfter.UtcDateTime);

            BigInteger serialNumberValue;
            if (serialNumber != null)
            {
                // Given serial bytes are read as big-endian two's complement, so a leading byte of
                // 0x80 or more gives a negative serial.
                serialNumberValue = new BigInteger(serialNumber);
            }
            else
            {
                // Without a given serial, a random non-negative value of at most 160 bits is used.
                serialNumberValue = new BigInteger(160, new SecureRandom());
            }
            certGen.SetSerialNumber(serialNumberValue);

            if (extensions != null && extensions.Count > 0)
            {
                var enumerator = extensions.GetEnumerator();
                while (enumerator.MoveNext())
                {
                    var extension = enumerator.Current;
                    // Each extension's raw data must be valid DER, because it is parsed before
                    // being added.
                    certGen.AddExtension(extension.Oid.Value, extension.Critical, Asn1Object.FromByteArray(extension.RawData));
                }
            }

            var issuerImpl = BouncyCastleDigitalId.Get(issuer);
            certGen.SetIssuerDN(issuer.Source == null ? subjectCertificateName : issuerImpl.PrivateKeyCertificatePair.Value.SubjectDN);
            X509Certificate cert = certGen.Generate(new SignatureVerifierFactoryBouncyCastleDigitalId(issuerImpl, subjectPublicKeyInfo, hashAlgorithm, rsaSignaturePadding));
            return new CryptoServiceOperationResult<byte[]>(cert.GetEncoded());
        }

        /// <summary>
        /// Converts one signer info. Its certificate is looked up in the CMS store by signer id and
        /// mapped to the shared IDigitalId built in DecodeCmsSignedDataImpl, or null when absent.
        /// The boolean tells whether the signer is identified by subject key identifier rather than
        /// by issuer and serial. SingleOrDefault throws if two certificates match.
        /// </summary>
        private static RalsaLin.Office.Cryptography.Cms.CmsSignerInfo ConvertSignerInfo(SignerInformation signerInformation, IX509Store certificates, Dictionary<X509Certificate, IDigitalId> digitalIds)
        {
            var certificate = certificates.GetMatches(signerInformation.SignerID).OfType<X509Certificate>().SingleOrDefault();
            return new RalsaLin.Office.Cryptography.Cms.CmsSignerInfo(signerInformation.Version, ((X509CertStoreSelector)signerInformation.SignerID).SubjectKeyIdentifier != null, certificate != null ? digitalIds[certificate] : null, signerInformation.DigestAlgorithmID.Algorithm.Id, ConvertCryptoAttributeObjectArray(signerInformation.SignedAttributes), signerInformation.EncryptionAlgorithmID.Algorithm.Id, signerInformation.GetSignature(), ConvertCryptoAttributeObjectArray(signerInformation.UnsignedAttributes));
        }

        /// <summary>
        /// Each attribute value is DER-encoded on its own, so the CryptoAttributeObject keeps one
        /// byte array per value in the original order.
        /// </summary>
        private static CryptoAttributeObject ConvertCryptoAttributeObjectBack(Org.BouncyCastle.Asn1.Cms.Attribute attribute)
        {
            var values = new byte[attribute.AttrValues.Count][];
            for (int i = 0; i < values.Length; i++)
            {
                values[i] = attribute.AttrValues[i].GetDerEncoded();
            }

            return new CryptoAttributeObject(attribute.AttrType.Id, values);
        }

        /// <summary>
        /// Each stored value is parsed back from its bytes and the values are put in a DER SET
        /// under the attribute OID.
        /// </summary>
        private static Org.BouncyCastle.Asn1.Cms.Attribute ConvertCryptoAttributeObjectBack(CryptoAttributeObject attributeObj)
        {
            var values = new Asn1EncodableVector(attributeObj.Values.Count);
            for (int i = 0; i < attributeObj.Values.Count; i++)
            {
                values.Add(Asn1Object.FromByteArray(attributeObj.Values[i]));
            }

            return new Org.BouncyCastle.Asn1.Cms.Attribute(new DerObjectIdentifier(attributeObj.Oid.Value), new DerSet(values));
        }
        
        /// <summary>
        /// A null or empty table gives a shared empty array, so signer infos never carry null
        /// attribute arrays.
        /// </summary>
        private static CryptoAttributeObject[] ConvertCryptoAttributeObjectArray(Org.BouncyCastle.Asn1.Cms.AttributeTable attributes)
        {
            if (attributes == null || attributes.Count == 0)
            {
                return Empty<CryptoAttributeObject>.Array;
            }

            var asn1Attributes = attributes.ToAsn1EncodableVector();
            var cryptoAttributes = new CryptoAttributeObject[asn1Attributes.Count];
            for (int i = 0; i < cryptoAttributes.Length; i++)
            {
                cryptoAttributes[i] = ConvertCryptoAttributeObjectBack((Org.BouncyCastle.Asn1.Cms.Attribute)asn1Attributes[i]);
            }
            return cryptoAttributes;
        }

        /// <summary>
        /// One BouncyCastle attribute per list entry, in list order; an empty list gives an empty
        /// table.
        /// </summary>
        private static Org.BouncyCastle.Asn1.Cms.AttributeTable ConvertCryptoAttributeObjectListBack(IList<CryptoAttributeObject> attributes)
        {
            var asn1Attributes = new Asn1EncodableVector(attributes.Count);
            for (int i = 0; i < attributes.Count; i++)
            {
                asn1Attributes.Add(ConvertCryptoAttributeObjectBack(attributes[i]));
            }
            return new Org.BouncyCastle.Asn1.Cms.AttributeTable(asn1Attributes);
        }

        /// <summary>
        /// Returns the key identifier bytes. When the certificate has the extension, the returned
        /// OCTET STRING wraps the DER of an inner OCTET STRING, so two layers are unwrapped.
        /// Otherwise the identifier is computed as the SHA-1 of the public key, which is 20 bytes.
        /// </summary>
        private static byte[] GetSubjectKeyIdentifier(X509Certificate certificate)
        {
            var keyIdentifier = certificate.GetExtensionValue(X509Extensions.SubjectKeyIdentifier);
            if (keyIdentifier != null)
            {
                return Asn1OctetString.GetInstance(Asn1Object.FromByteArray(keyIdentifier.GetOctets())).GetOctets();
            }
            else
            {
                return SubjectKeyIdentifier.CreateSha1KeyIdentifier(SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(certificate.GetPublicKey())).GetKeyIdentifier();
            }
        }

        /// <summary>
        /// Reads a SEQUENCE of tagged choices. Tag 0 holds CRLs and tag 1 holds OCSP responses,
        /// each kept as DER bytes. Tag 2 and any other tag are skipped. An element that is not
        /// tagged makes the foreach cast throw InvalidCastException.
        /// </summary>
        private static RalsaLin.Office.Cryptography.Adobe.RevocationInfoArchival DecodeRevocationInfoArchival(Asn1Object value)
        {
            var result = new RalsaLin.Office.Cryptography.Adobe.RevocationInfoArchival();
            var revocationInfoArchival = (Asn1Sequence)value;
            foreach (Asn1TaggedObject revocationInfoChoice in revocationInfoArchival)
            {
                int tagNo = revocationInfoChoice.TagNo;
                switch (tagNo)
                {
                    case 0: // crl
                        {
                            var locCrls = (Asn1Sequence)revocationInfoChoice.GetObject();
                            foreach (Asn1Object crl in locCrls)
                            {
                                result.CertificateRevocationLists.Add(crl.GetDerEncoded());
                            }
                            break;
                        }
                    case 1: // ocsp
                        {
                            var locOcsps = (Asn1Sequence)revocationInfoChoice.GetObject();
                            foreach (Asn1Object ocsp in locOcsps)
                            {
                                result.OnlineCertificateStatusProtocolResponses.Add(ocsp.GetDerEncoded());
                            }
                            break;
                        }
                    case 2: // otherRevInfo
                        break;
                }
            }

            return result;
        }

        /// <summary>
        /// Converts an ETSI SignaturePolicyId into this library's type. Qualifiers are converted by
        /// qualifier OID: URI, user notice and document specification are decoded, and any other
        /// qualifier is kept as its OID plus DER bytes. A policy without qualifiers gives null, not
        /// an empty array.
        /// </summary>
        private static SignaturePolicyId DecodeSignaturePolicyId(Asn1Object value)
        {
            var rawSignaturePolicyId = Org.BouncyCastle.Asn1.Esf.SignaturePolicyId.GetInstance(value);
            var rawSigPolicyQualifiers = rawSignaturePolicyId.GetSigPolicyQualifiers();
            var sigPolicyQualifiers = rawSigPolicyQualifiers != null ? Array.ConvertAll(rawSigPolicyQualifiers, delegate (AsnSigPolicyQualifierInfo rawSigPolicyQualifier)
            {
                string sigPolicyQualifierId = rawSigPolicyQualifier.SigPolicyQualifierId.Id;
                switch (sigPolicyQualifierId)
                {
                    case "1.2.840.113549.1.9.16.5.1": // id-spq-ets-uri
                        return RalsaLin.Office.Cryptography.Etsi.SigPolicyQualifierInfo.CreateUri(((DerIA5String)rawSigPolicyQualifier.SigQualifier).GetString());
                    case "1.2.840.113549.1.9.16.5.2": // id-spq-ets-unotice
                        var asn1 = (Asn1Sequence)rawSigPolicyQualifier.SigQualifier;
                        // A user notice may hold only explicit text. The notice reference appears
                        // only when the first element is a sequence.
                        var userNotice = asn1.Count > 0 ? asn1[0] as Asn1Sequence : null;
                        // With both a notice reference and explicit text, asn1.Count is 2, the
                        // organization comes from the reference and the text from asn1[1]. With
                        // only a reference, the count is 1, so the text is null.
                        string organization = userNotice != null ? DisplayText.GetInstance(userNotice[0]).GetString() : null;
                        // IntValueExact throws when a notice number does not fit in an int.
                        var noticeNumbers = userNotice != null ? ((Asn1Sequence)userNotice[1]).Cast<DerInteger>().Select(i => i.IntValueExact).ToArray() : null;
                        // With only explicit text, userNotice is null, so the threshold is 0 and
                        // the text comes from asn1[0]; an empty sequence yields null for all three
                        // parts.
                        string explicitText = asn1.Count > (userNotice != null ? 1 : 0) ? DisplayText.GetInstance(asn1[asn1.Count - 1]).GetString() : null;
                        return RalsaLin.Office.Cryptography.Etsi.SigPolicyQualifierInfo.CreateUserNotice(organization, noticeNumbers, explicitText);
                    case "0.4.0.19122.2.1": // document specification
                        string explicitId = null, implicitId = null;
                        var id = rawSigPolicyQualifier.SigQualifier as DerObjectIdentifier;
                        if (id != null)
                        {
                            explicitId = id.Id;
                        }
                        else
                        {
                            // A qualifier value that is neither an OID nor an IA5String makes this
                            // cast throw.
                            implicitId = ((DerIA5String)rawSigPolicyQualifier.SigQualifier).GetString();
                        }
                        return RalsaLin.Office.Cryptography.Etsi.SigPolicyQualifierInfo.CreateDocumentSpecification(explicitId, implicitId);
                    default:
                        return RalsaLin.Office.Cryptography.Etsi.SigPolicyQualifierInfo.CreateUnknown(sigPolicyQualifierId, rawSigPolicyQualifier.SigQualifier.GetDerEncoded());
                }
            }) : null;
            // The policy hash keeps only the algorithm OID and hash bytes; any algorithm
            // parameters are dropped.
            return new RalsaLin.Office.Cryptography.Etsi.SignaturePolicyId(rawSignaturePolicyId.SigPolicyIdentifier.Id, rawSignaturePolicyId.SigPolicyHash.HashAlgorithm.Algorithm.Id, rawSignaturePolicyId.SigPolicyHash.GetHashValue(), sigPolicyQualifiers);
        }

        /// <summary>
        /// A URI GeneralName is an implicitly tagged IA5String, so the tagged object is read with
        /// explicit set to false.
        /// </summary>
        private static string GetStringFromUriGeneralName(GeneralName uriGeneralName)
        {
            return DerIA5String.GetInstance((Asn1TaggedObject)((Asn1Encodable)uriGeneralName).ToAsn1Object(), false).GetString();
        }

        /// <summary>
        /// Collects the URI names from each distribution point whose name is a full name (PointType
        /// 0). Relative names and non-URI general names are skipped. Duplicates are kept and order
        /// follows the extension.
        /// </summary>
        private static CrlDistributionPointsExtension DecodeCrlDistributionPointsExtension(Asn1Object value)
        {
            var urlList = new List<string>();
            var points = CrlDistPoint.GetInstance(value).GetDistributionPoints();
            foreach (DistributionPoint point in points)
            {
                var pointName = point.DistributionPointName;
                if (pointName.PointType == 0)
                {
                    var generalNames = ((GeneralNames)pointName.Name).GetNames();
                    foreach (GeneralName name in generalNames)
                    {
                        if (name.TagNo == GeneralName.UniformResourceIdentifier)
                        {
                            urlList.Add(GetStringFromUriGeneralName(name));
                        }
                    }
                }
            }

            return RalsaLin.Office.Cryptography.X509.CrlDistributionPointsExtension.Create(urlList.ToArray());
        }

        /// <summary>
        /// Collects URI locations by access method: caIssuers URLs go to the first list and
        /// id-ad-ocsp URLs to timeStampingUrlList. Other methods and non-URI locations are ignored.
        /// </summary>
        private static AuthorityInfoAccessExtension DecodeAuthorityInfoAccessExtension(Asn1Object value)
        {
            var caIssuersUrlList = new List<string>();
            var timeStampingUrlList = new List<string>();
            var descriptions = AuthorityInformationAccess.GetInstance(value).GetAccessDescriptions();
            foreach (var description in descriptions)
            {
                var generalName = description.AccessLocation;
                if (generalName.TagNo == GeneralName.UniformResourceIdentifier)
                {
                    string method = description.AccessMethod.Id;
                    switch (method)
                    {
                        case "1.3.6.1.5.5.7.48.2": // id-ad-caIssuers
                            caIssuersUrlList.Add(GetStringFromUriGeneralName(generalName));
                            break;
                        case "1.3.6.1.5.5.7.48.1": // id-ad-ocsp
                            timeStampingUrlList.Add(GetStringFromUriGeneralName(generalName));
                            break;
                    }
                }
            }
            return AuthorityInfoAccessExtension.Create(caIssuersUrlList.ToArray(), timeStampingUrlList.ToArray());
        }

        /// <summary>
        /// The value is a single GeneralName; anything other than a URI leaves the URL null.
        /// </summary>
        private static TimestampExtension DecodeTimestampExtension(Asn1Object value)
        {
            string url = null;
            var generalName = GeneralName.GetInstance(value);
            if (generalName.TagNo == GeneralName.UniformResourceIdentifier)
            {
                url = GetStringFromUriGeneralName(generalName);
            }
            return TimestampExtension.Create(url);
        }

        /// <summary>
        /// Mirror of DecodeRevocationInfoArchival: CRLs under explicit tag 0 and OCSP responses
        /// under explicit tag 1. Empty lists are omitted, so an archive with neither gives an empty
        /// SEQUENCE. Each entry is parsed, so its bytes must be valid ASN.1.
        /// </summary>
        private static Asn1Encodable EncodeRevocationInfoArchival(RalsaLin.Office.Cryptography.Adobe.RevocationInfoArchival value)
        {
            var revocationInfoArchival = new Asn1EncodableVector();
            if (value.CertificateRevocationLists.Count > 0)
            {
                // Explicit tagging keeps the inner SEQUENCE tag, matching how
                // DecodeRevocationInfoArchival reads the object back.
                revocationInfoArchival.Add(new DerTaggedObject(true, 0, new DerSequence(value.CertificateRevocationLists.Select(crl => Asn1Object.FromByteArray(crl)).ToArray())));
            }
            if (value.OnlineCertificateStatusProtocolResponses.Count > 0)
            {
                revocationInfoArchival.Add(new DerTaggedObject(true, 1, new DerSequence(value.OnlineCertificateStatusProtocolResponses.Select(ocsp => Asn1Object.FromByteArray(ocsp)).ToArray())));
            }
            return new DerSequence(revocationInfoArchival);
        }

        /// <summary>
        /// Mirror of DecodeSignaturePolicyId. A user notice gets a notice reference only when an
        /// organization is set, and explicit text only when text is set. A document specification
        /// uses its OID when present and its URI otherwise. Unknown qualifiers are re-parsed from
        /// their stored DER bytes.
        /// </summary>
        private static Asn1Encodable EncodeSignaturePolicyId(SignaturePolicyId value)
        {
            var sigPolicyQualifiers = value.Qualifiers != null ? Array.ConvertAll(value.Qualifiers, delegate (RalsaLin.Office.Cryptography.Etsi.SigPolicyQualifierInfo sigPolicyQualifier)
            {
                switch (sigPolicyQualifier.Id)
                {
                    case "1.2.840.113549.1.9.16.5.1": // id-spq-ets-uri
                        // The true flag makes DerIA5String check the string, so characters outside
                        // IA5 throw.
                        return new AsnSigPolicyQualifierInfo(new DerObjectIdentifier(sigPolicyQualifier.Id), new DerIA5String(sigPolicyQualifier.Uri, true));
                    case "1.2.840.113549.1.9.16.5.2": // id-spq-ets-unotice
                        var userNotice = new Asn1EncodableVector();
                        if (sigPolicyQualifier.UserNoticeReferenceOrganization != null)
                        {
                            Asn1Encodable[] noticeRef = { new DisplayText(sigPolicyQualifier.UserNoticeReferenceOrganization), new DerSequence(Array.ConvertAll(sigPolicyQualifier.UserNoticeReferenceNumbers, (int i) => new DerInteger(i))) };
                            userNotice.Add(new DerSequence(noticeRef));
                        }
                        if (sigPolicyQualifier.UserNoticeExplicitText != null)
                        {
                            userNotice.Add(new DisplayText(sigPolicyQualifier.UserNoticeExplicitText));
                        }
                        return new AsnSigPolicyQualifierInfo(new DerObjectIdentifier(sigPolicyQualifier.Id), new DerSequence(userNotice));
                    case "0.4.0.19122.2.1": // document specification
                        Asn1Encodable docSpec = sigPolicyQualifier.DocumentSpecificationId == null ? new DerIA5String(sigPolicyQualifier.DocumentSpecificationUri, true) : (Asn1Encodable)new DerObjectIdentifier(sigPolicyQualifier.DocumentSpecificationId);
                        return new AsnSigPolicyQualifierInfo(new DerObjectIdentifier(sigPolicyQualifier.Id), docSpec);
                    default:
                        return new AsnSigPolicyQualifierInfo(new DerObjectIdentifier(sigPolicyQualifier.Id), Asn1Object.FromByteArray(sigPolicyQualifier.UnknownSigQualifier));
                }
            }) : null;
            // The policy hash algorithm is written without parameters; null qualifiers mean the
            // optional qualifier sequence is left out.
            var asn = new Org.BouncyCastle.Asn1.Esf.SignaturePolicyId(new DerObjectIdentifier(value.Id), new OtherHashAlgAndValue(new AlgorithmIdentifier(new DerObjectIdentifier(value.HashAlgorithmId)), new DerOctetString(value.HashValue)), sigPolicyQualifiers);
            return asn;
        }

        #endregion

    }

}
