using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography.Cms;
using RalsaLin.Cryptography.Impl.BouncyCastle;
using RalsaLin.Cryptography.Impl.DotNet;
using RalsaLin.Cryptography.X509;
using RalsaLin.Cryptography.X509.Transports;
using RalsaLin.IO;

namespace RalsaLin.Cryptography
{
    /// <summary>
    /// Represents a cryptographic service.
    /// </summary>
    internal abstract class CryptoService
    {
        /// <summary>
        /// Represents a .NET BCL cryptographic service.
        /// </summary>
        public static readonly CryptoService DotNet = new DotNetCryptoService();

        /// <summary>
        /// Represents a BouncyCastle cryptographic service.
        /// </summary>
        public static readonly CryptoService BouncyCastle = new BouncyCastleCryptoService();

        /// <summary>
        /// The default cryptographic services.
        /// </summary>
        internal static readonly CryptoService[] DefaultInstances = new CryptoService[]
        {
            DotNet,
            BouncyCastle
        };

        /// <summary>
        /// Represents the default cryptographic service.
        /// </summary>
        public static readonly CryptoService Default = new CompositeCryptoService(DefaultInstances);
        
        /// <summary>
        /// Gets the name of the cryptographic service.
        /// </summary>
        public abstract string Name { get; }

        /// <summary>
        /// Gets a url to get help about the cryptographic service.
        /// </summary>
        public abstract string HelpLink { get; }

        /// <summary>
        /// Each Core method reports unsupported or unavailable operations through the status of its
        /// result rather than by throwing. This lets the composite move on to the next back end.
        /// Exceptions are still caught by the composite and counted as errors.
        /// </summary>
        protected abstract CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(IDigitalId digitalId);

        protected abstract CryptoServiceOperationResult<CertificateData> GetCertificateDataCore(IDigitalId digitalId);

        protected abstract CryptoServiceOperationResult<CertificateData[]> GetCertificatesDataCore(byte[] rawData);

        protected abstract CryptoServiceOperationResult<CertificateRevocationListData>
            GetCertificateRevocationListDataCore(byte[] rawData);

        protected abstract CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>
            GetOnlineCertificateStatusProtocolResponseDataCore(byte[] rawData);

        protected abstract CryptoServiceOperationResult<int> GetPublicKeySizeCore(IDigitalId digitalId);

        protected abstract CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Core(
            CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial);

        protected abstract CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataCore(CmsSigner signer,
            Stream content, bool detached);

        protected abstract CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureCore(
            byte[] cmsSignedDataBytes, Stream content);

        protected abstract CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(
            byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes);

        protected abstract CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataCore(
            byte[] cmsSignedDataBytes, bool reencode);

        protected abstract CryptoServiceOperationResult<Tsp.MessageImprint> DecodeTstInfoMessageImprintCore(
            byte[] tstInfoDataBytes);

        protected abstract CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(
            CspParameters cspParameters);

        protected abstract CryptoServiceOperationResult<byte[]> GenerateDigestInfoCore(string hashAlgorithm,
            byte[] hash);

        protected abstract CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatCore(byte[] signature,
            byte[] n, DSASignatureFormat dstFormat);

        protected abstract CryptoServiceOperationResult<object> DecodeAsnCore(byte[] encodedData, Type decodedType);

        protected abstract CryptoServiceOperationResult<byte[]> EncodeAsnCore(object value, bool isDer);

        protected abstract CryptoServiceOperationResult<byte[]> GetTimeStampTokenCore(
            ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid,
            byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions);

        protected abstract CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseCore(
            IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url,
            IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm);

        protected abstract CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierCore(
            IDigitalId digitalId, string hashAlgorithm);

        protected abstract CryptoServiceOperationResult<byte[]> SignCore(byte[] data, IDigitalId digitalId,
            string hashAlgorithm, object rsaSignaturePadding);

        protected abstract CryptoServiceOperationResult<byte[]> CreateCertificateCore(string subjectName,
            PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter,
            byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm,
            object rsaSignaturePadding);

        /// <summary>
        /// Gets data for a digital id.
        /// </summary>
        /// <param name="digitalId">The digital id.</param>
        /// <returns>The digital id data.</returns>
        public virtual DigitalIdData GetDigitalIdData(IDigitalId digitalId)
        {
            return Return(GetDigitalIdDataCore(digitalId));
        }

        /// <summary>
        /// Gets certificate data for a digital id.
        /// </summary>
        /// <param name="digitalId">The digital id.</param>
        /// <returns>The certificate.</returns>
        public virtual CertificateData GetCertificateData(IDigitalId digitalId)
        {
            return Return(GetCertificateDataCore(digitalId));
        }

        /// <summary>
        /// Gets certificates data from a X.509 certificate file.
        /// </summary>
        /// <param name="rawData">Raw data.</param>
        /// <returns>Certificates data.</returns>
        public virtual CertificateData[] GetCertificatesData(byte[] rawData)
        {
            return Return(GetCertificatesDataCore(rawData));
        }

        /// <summary>
        /// Gets certificate data from a X.509 certificate revocation list file.
        /// </summary>
        /// <param name="rawData">Raw data.</param>
        /// <returns>Certificate revocation list data.</returns>
        public virtual CertificateRevocationListData GetCertificateRevocationListData(byte[] rawData)
        {
            return Return(GetCertificateRevocationListDataCore(rawData));
        }

        /// <summary>
        /// Gets certificate data from a On-line Certificate Status Protocol response file.
        /// </summary>
        /// <param name="rawData">Raw data.</param>
        /// <returns>On-line Certificate Status Protocol response data.</returns>
        public virtual OnlineCertificateStatusProtocolResponseData GetOnlineCertificateStatusProtocolResponseData(
            byte[] rawData)
        {
            return Return(GetOnlineCertificateStatusProtocolResponseDataCore(rawData));
        }

        /// <summary>
        /// Gets the public key size of the specified digital id.
        /// </summary>
        /// <param name="digitalId">The digital id.</param>
        public virtual int GetPublicKeySize(IDigitalId digitalId)
        {
            return Return(GetPublicKeySizeCore(digitalId));
        }

        /// <summary>
        /// Generates a ESS Signing Certificate (v2).
        /// </summary>
        /// <param name="certificateData">The certificate.</param>
        /// <param name="hashAlgorithm">The hash algorithm.</param>
        /// <param name="includeIssuerAndSerial">Include IssuerAndSerial or not.</param>
        /// <returns>The generated value.</returns>
        public virtual byte[] GenerateEssSigningCertificateV2(CertificateData certificateData, string hashAlgorithm,
            bool includeIssuerAndSerial)
        {
            return Return(GenerateEssSigningCertificateV2Core(certificateData, hashAlgorithm, includeIssuerAndSerial));
        }

        /// <summary>
        /// Generates content of a CMS SignedData.
        /// </summary>
        /// <param name="signer">The signer.</param>
        /// <param name="content">The content.</param>
        /// <param name="detached">Indicates whether the encapsulated content is not included or not.</param>
        /// <returns>The generated value.</returns>
        public virtual byte[] GenerateCmsSignedData(CmsSigner signer, Stream content, bool detached)
        {
            return Return(GenerateCmsSignedDataCore(signer, content, detached));
        }

        /// <summary>
        /// Verifies the signature on the first SignerInfo of a content of a CMS SignedData.
        /// </summary>
        /// <param name="cmsSignedDataBytes">The content.</param>
        /// <param name="content">The detached encapsulated content.</param>
        /// <returns>True if the signature verify successfully, false otherwise.</returns>
        public virtual bool VerifyFirstCmsSignerInfoSignature(byte[] cmsSignedDataBytes, Stream content)
        {
            return Return(VerifyFirstCmsSignerInfoSignatureCore(cmsSignedDataBytes, content));
        }

        /// <summary>
        /// Adds unsigned attributes to the first SignerInfo of a content of a CMS SignedData.
        /// </summary>
        /// <param name="cmsSignedDataBytes">The content.</param>
        /// <param name="attributes">The attributes.</param>
        /// <returns>The content with unsigned attributes added.</returns>
        public virtual byte[] AddFirstCmsSignerInfoUnsignedAttributes(byte[] cmsSignedDataBytes,
            ICollection<CryptoAttributeObject> attributes)
        {
            return Return(AddFirstCmsSignerInfoUnsignedAttributesCore(cmsSignedDataBytes, attributes));
        }

        /// <summary>
        /// Decodes the CMS SignedData content.
        /// </summary>
        /// <param name="cmsSignedDataBytes">The content.</param>
        /// <param name="reencode">Indicates whether the encapsulated content must be re-encoded.</param>
        /// <returns>The decoded value.</returns>
        public virtual CmsSignedData DecodeCmsSignedData(byte[] cmsSignedDataBytes, bool reencode)
        {
            return Return(DecodeCmsSignedDataCore(cmsSignedDataBytes, reencode));
        }

        /// <summary>
        /// Decodes the Tst info content message imprint.
        /// </summary>
        /// <param name="tstInfoDataBytes">The content.</param>
        /// <returns>The message imprint.</returns>
        public virtual Tsp.MessageImprint DecodeTstInfoMessageImprint(byte[] tstInfoDataBytes)
        {
            return Return(DecodeTstInfoMessageImprintCore(tstInfoDataBytes));
        }
        
        /// <summary>
        /// Returns a digital id for a CSP cryptography service provider parameters.
        /// </summary>
        /// <param name="cspParameters">The CSP parameters.</param>
        /// <returns>The converted value.</returns>
        public virtual X509Certificate2 ConvertCspParametersToCertificate(CspParameters cspParameters)
        {
            return Return(ConvertCspParametersToCertificateCore(cspParameters));
        }

        /// <summary>
        /// Generates a DigestInfo object.
        /// </summary>
        /// <param name="hashAlgorithm">The hash algorithm.</param>
        /// <param name="hash">The hash value.</param>
        /// <returns>The generated value.</returns>
        public virtual byte[] GenerateDigestInfo(string hashAlgorithm, byte[] hash)
        {
            return Return(GenerateDigestInfoCore(hashAlgorithm, hash));
        }

        /// <summary>
        /// Converts the format of a signature generated by a DSA signing algorithm.
        /// </summary>
        /// <param name="signature">The signature.</param>
        /// <param name="n">The n parameter.</param>
        /// <param name="dstFormat">The DSA signature format to transform the signature to.</param>
        /// <returns>The signature in the specified format.</returns>
        public virtual byte[] ConvertDSASignatureFormat(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
        {
            return Return(ConvertDSASignatureFormatCore(signature, n, dstFormat));
        }

        /// <summary>
        /// Decodes Asn encoded data.
        /// </summary>
        /// <param name="encodedData">The encoded data.</param>
        /// <param name="decodedType">The type of the decoded data.</param>
        /// <returns>The decoded value.</returns>
        public virtual object DecodeAsn(byte[] encodedData, Type decodedType)
        {
            return Return(DecodeAsnCore(encodedData, decodedType));
        }

        /// <summary>
        /// Encodes data with an Asn parser (only DER is supported for now).
        /// </summary>
        /// <param name="value">The data to encode.</param>
        /// <param name="isDer">Indicates whether the input is a DER one or not (only DER is supported).</param>
        /// <returns>The encoded value.</returns>
        public virtual byte[] EncodeAsn(object value, bool isDer)
        {
            return Return(EncodeAsnCore(value, isDer));
        }

        /// <summary>
        /// Gets a DER-encoded ASN.1 type : a Time-Stamping Authority (TSA) token (RFC 3161).
        /// </summary>
        /// <param name="timeStampClient">The TSA endpoint.</param>
        /// <param name="data">The data to time stamp.</param>
        /// <param name="hashAgorithm">The hash algorithm.</param>
        /// <param name="requestedPolicyOid">The Time-Stamping Authority (TSA) policy identifier (OID).</param>
        /// <param name="nonce">The nonce to include in the time stamp.</param>
        /// <param name="requestSignerCertificates">Indicates whether to request signer certificates or not.</param>
        /// <param name="extensions">The extensions to add to X509 SignerInfo unsigned attributes.</param>
        /// <returns>A DER-encoded ASN.1 type : a time stamp token.</returns>
        public virtual byte[] GetTimeStampToken(ITimeStampClient timeStampClient, byte[] data,
            string hashAgorithm = "SHA256", string requestedPolicyOid = null, byte[] nonce = null,
            bool requestSignerCertificates = true, X509ExtensionCollection extensions = null)
        {
            return Return(GetTimeStampTokenCore(timeStampClient, data, hashAgorithm,
                requestedPolicyOid, nonce, requestSignerCertificates, extensions));
        }

        /// <summary>
        /// Gets a DER-encoded ASN.1 type : an On-line Certificate Status Protocol (OCSP) validation response (RFC 6960).
        /// </summary>
        /// <param name="onlineCertificateStatusProtocolClient">The OCSP endpoint.</param>
        /// <param name="url">The URL to get the OCSP response from.</param>
        /// <param name="certificate">The certificate.</param>
        /// <param name="issuer">The issuer (required if certificate argument is a Digital ID).</param>
        /// <param name="certIdHashAgorithm">The hash algorithm to identify the certificate.</param>
        /// <returns>A DER-encoded On-line Certificate Status Protocol (OCSP) type : HTTP Response from a OCSP endpoint with a On-line Certificate Status Protocol (OCSP) validation response.</returns>
        public virtual byte[] GetOnlineCertificateStatusProtocolResponse(
            IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url,
            IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
        {
            return Return(GetOnlineCertificateStatusProtocolResponseCore(
                onlineCertificateStatusProtocolClient, url, certificate, issuer, certIdHashAgorithm));
        }

        /// <summary>
        /// Gets the signature algorithm identifier for the specified digital id.
        /// </summary>
        /// <param name="digitalId">The digital id.</param>
        /// <param name="hashAlgorithm">The hash algorithm.</param>
        /// <returns>The signature algorithm identifier.</returns>
        public virtual string GetSignatureAlgorithmIdentifier(IDigitalId digitalId, string hashAlgorithm)
        {
            return Return(GetSignatureAlgorithmIdentifierCore(digitalId, hashAlgorithm));
        }

        /// <summary>
        /// Signs a digest with the specified digital id.
        /// </summary>
        /// <param name="data">The digest to sign.</param>
        /// <param name="digitalId">The digital id to sign with.</param>
        /// <param name="hashAlgorithm">The digest hash algorithm.</param>
        /// <param name="rsaSignaturePadding">For RSA signature use, the signing padding.</param>
        /// <returns>The signature value.</returns>
        public virtual byte[] Sign(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
        {
            return Return(SignCore(data, digitalId, hashAlgorithm, rsaSignaturePadding));
        }

        /// <summary>
        /// Creates a x.509 public key certificate.
        /// </summary>
        /// <param name="subjectName">The certificate subject name.</param>
        /// <param name="subjectPublicKey">The certificate public key.</param>
        /// <param name="issuer">The certificate issuer.</param>
        /// <param name="notBefore">The certificate validity date-time start.</param>
        /// <param name="notAfter">The certificate validity date-time end.</param>
        /// <param name="serialNumber">The certificate serial number.</param>
        /// <param name="extensions">The certificate extensions.</param>
        /// <param name="hashAlgorithm">The signature hash algorithm.</param>
        /// <param name="rsaSignaturePadding">The RSA signature padding scheme.</param>
        /// <returns>The certificate value.</returns>
        public virtual byte[] CreateCertificate(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer,
            DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber,
            X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
        {
            return Return(CreateCertificateCore(subjectName, subjectPublicKey, issuer,
                notBefore, notAfter, serialNumber, extensions, hashAlgorithm, rsaSignaturePadding));
        }

        /// <summary>
        /// Maps a single back end's status to the public contract: a result on Success, a
        /// CryptographicException for NotSupported and Error, and a NotAvailable exception that
        /// names only this service. The composite catches that last exception type and rethrows its
        /// list of services, so a nested composite surfaces the inner back ends, not itself.
        /// </summary>
        private T Return<T>(CryptoServiceOperationResult<T> result)
        {
            switch (result.Status)
            {
                // Carries the same message the composite uses when no back end supports the call,
                // so callers see one wording from either path.
                case CryptoServiceOperationStatus.NotSupported:
                    throw new CryptographicException("Cryptographic operation not supported.");
                // Wrapping this in an array of one matches the shape of the composite's report, so
                // callers handle one exception type no matter how many back ends took part.
                case CryptoServiceOperationStatus.NotAvailable:
                    throw new CryptoServiceOperationNotAvailableException(new CryptoService[] { this });
                // result.Error becomes the inner exception, which keeps the original cause visible
                // to callers.
                case CryptoServiceOperationStatus.Error:
                    throw new CryptographicException(
                        "Internal error occurred while performing cryptographic operation. See inner exception for details.",
                        result.Error);
                // Reached on Success. Any status value not listed above also falls through here
                // and returns result.Result, so adding a new failure status needs a case here as
                // well.
                default:
                    return result.Result;
            }
        }

        /// <summary>
        /// Returns the name of the cryptographic service.
        /// </summary>
        /// <returns>The name.</returns>
        public sealed override string ToString()
        {
            // Sealed so that a back end's display text is always its Name. For the composite, that
            // is the list of back-end names.
            return Name;
        }

        /// <summary>
        /// Represents a composite cryptographic service.
        /// </summary>
        internal class CompositeCryptoService : CryptoService
        {
            private readonly CryptoService[] cryptoServices;

            /// <summary>
            /// Initializes a new instance of the CompositeCryptoService class
            /// with the specified cryptographic services.
            /// </summary>
            /// <param name="cryptoServices">The cryptographic services.</param>
            internal CompositeCryptoService(CryptoService[] cryptoServices)
            {
                // The array is kept by reference, not copied, so changes to the caller's array
                // later on change which back ends are tried and in what order.
                this.cryptoServices = cryptoServices;
            }

            /// <summary>
            /// Gets the name of the cryptographic service.
            /// </summary>
            public sealed override string Name
            {
                get
                {
                    // Lists the names of all back ends in the same order they are tried.
                    return Messages.Join(Array.ConvertAll(cryptoServices, cryptoService => cryptoService.Name),
                        ", ", false);
                }
            }

            /// <summary>
            /// Gets a url to get help about the cryptographic service.
            /// </summary>
            public sealed override string HelpLink
            {
                get
                {
                    return Messages.Join(Array.ConvertAll(cryptoServices, cryptoService => cryptoService.HelpLink),
                        ", ", false);
                }
            }

            /// <summary>
            /// The composite handles every operation through its public override, which loops over
            /// the back ends. A Core method is reached only when this composite is itself called as
            /// a back end of another composite.
            /// </summary>
            protected sealed override CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(
                IDigitalId digitalId)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets certificate data for a digital id.
            /// </summary>
            /// <param name="digitalId">The digital id.</param>
            /// <returns>The certificate.</returns>
            protected sealed override CryptoServiceOperationResult<CertificateData> GetCertificateDataCore(
                IDigitalId digitalId)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets certificates data from a X.509 certificate file.
            /// </summary>
            /// <param name="rawData">Raw data.</param>
            /// <returns>Certificates data.</returns>
            protected sealed override CryptoServiceOperationResult<CertificateData[]> GetCertificatesDataCore(
                byte[] rawData)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets certificate data from a X.509 certificate revocation list file.
            /// </summary>
            /// <param name="rawData">Raw data.</param>
            /// <returns>Certificate revocation list data.</returns>
            protected sealed override CryptoServiceOperationResult<CertificateRevocationListData>
                GetCertificateRevocationListDataCore(byte[] rawData)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets certificate data from a On-line Certificate Status Protocol response file.
            /// </summary>
            /// <param name="rawData">Raw data.</param>
            /// <returns>On-line Certificate Status Protocol response data.</returns>
            protected sealed override
                CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>
                GetOnlineCertificateStatusProtocolResponseDataCore(byte[] rawData)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets the public key size of the specified digital id.
            /// </summary>
            /// <param name="digitalId">The digital id.</param>
            protected sealed override CryptoServiceOperationResult<int> GetPublicKeySizeCore(IDigitalId digitalId)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Generate a ESS Signing Certificate (v2).
            /// </summary>
            /// <param name="certificateData">The certificate.</param>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <param name="includeIssuerAndSerial">Include IssuerAndSerial or not</param>
            /// <returns>The DER-encoded generated value.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Core(
                CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Generates content of a CMS SignedData.
            /// </summary>
            /// <param name="signer">The signer.</param>
            /// <param name="content">The content.</param>
            /// <param name="detached">Indicates whether the encapsulated content is not included or not.</param>
            /// <returns>The DER-encoded generated value.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataCore(CmsSigner signer,
                Stream content, bool detached)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Verifies the signature on the first SignerInfo of a content of a CMS SignedData.
            /// </summary>
            /// <param name="cmsSignedDataBytes">The DER-encoded content.</param>
            /// <param name="content">The detached encapsulated content.</param>
            /// <returns>True if the signature verify successfully, false otherwise.</returns>
            protected sealed override CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureCore(
                byte[] cmsSignedDataBytes, Stream content)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Adds unsigned attributes to the first SignerInfo of a content of a CMS SignedData.
            /// </summary>
            /// <param name="cmsSignedDataBytes">The DER-encoded content.</param>
            /// <param name="attributes">The attributes.</param>
            /// <returns>The DER-encoded content with unsigned attributes added.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(
                byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Decodes the DER-encoded CMS SignedData content.
            /// </summary>
            /// <param name="cmsSignedDataBytes">The DER-encoded content.</param>
            /// <param name="reencode">Indicates whether the encapsulated content must be re-encoded.</param>
            /// <returns>The decoded value.</returns>
            protected sealed override CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataCore(
                byte[] cmsSignedDataBytes, bool reencode)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Decodes the DER-encoded Tst info content message imprint.
            /// </summary>
            /// <param name="tstInfoDataBytes">The DER-encoded content.</param>
            /// <returns>The message imprint.</returns>
            protected sealed override CryptoServiceOperationResult<Tsp.MessageImprint>
                DecodeTstInfoMessageImprintCore(byte[] tstInfoDataBytes)
            {
                throw new NotSupportedException();
            }
            
            /// <summary>
            /// Returns a digital id for a CSP cryptography service provider parameters.
            /// </summary>
            /// <param name="cspParameters">The CSP parameters.</param>
            /// <returns>The converted value.</returns>
            protected sealed override CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(
                CspParameters cspParameters)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Generates a DigestInfo object.
            /// </summary>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <param name="hash">The hash value.</param>
            /// <returns>The generated value.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> GenerateDigestInfoCore(string hashAlgorithm,
                byte[] hash)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Converts the format of a signature generated by a DSA signing algorithm.
            /// </summary>
            /// <param name="signature">The signature.</param>
            /// <param name="n">The n parameter.</param>
            /// <param name="dstFormat">The DSA signature format to transform the signature to.</param>
            /// <returns>The signature in the specified format.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatCore(
                byte[] signature, byte[] n, DSASignatureFormat dstFormat)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Decodes Asn encoded data.
            /// </summary>
            /// <param name="encodedData">The encoded data.</param>
            /// <param name="decodedType">The type of the decoded data.</param>
            /// <returns>The decoded value.</returns>
            protected sealed override CryptoServiceOperationResult<object> DecodeAsnCore(byte[] encodedData,
                Type decodedType)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Encodes data with an Asn parser (only DER is supported for now).
            /// </summary>
            /// <param name="value">The data to encode.</param>
            /// <param name="isDer">Indicates whether the input is a DER one or not (only DER is supported).</param>
            /// <returns>The encoded value.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> EncodeAsnCore(object value, bool isDer)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets a DER-encoded ASN.1 type : a Time-Stamping Authority (TSA) token (RFC 3161).
            /// </summary>
            /// <param name="timeStampClient">The TSA endpoint.</param>
            /// <param name="data">The data to time stamp.</param>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <param name="requestedPolicyOid">The Time-Stamping Authority (TSA) policy identifier (OID), optional.</param>
            /// <param name="nonce">The nonce to include in the time-stamp.</param>
            /// <param name="requestSignerCertificates">Indicates whether to request signer certificates or not.</param>
            /// <param name="extensions">The extensions to add to X509 SignerInfo unsigned attributes.</param>
            /// <returns>A DER-encoded ASN.1 type : a TimeStampToken.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> GetTimeStampTokenCore(
                ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid,
                byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets a DER-encoded ASN.1 type : an On-line Certificate Status Protocol (OCSP) validation response (RFC 6960).
            /// </summary>
            /// <param name="onlineCertificateStatusProtocolClient">The OCSP endpoint.</param>
            /// <param name="url">The URL to get the OCSP response from.</param>
            /// <param name="certificate">The certificate.</param>
            /// <param name="issuer">The issuer (required if certificate argument is a Digital ID).</param>
            /// <param name="certIdHashAgorithm">The hash algorithm to identify the certificate.</param>
            /// <returns>A DER-encoded On-line Certificate Status Protocol (OCSP) type : HTTP Response from a OCSP endpoint with a On-line Certificate Status Protocol (OCSP) validation response.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseCore(
                IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url,
                IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Gets the signature algorithm identifier for the specified digital id.
            /// </summary>
            /// <param name="digitalId">The digital id.</param>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <returns>The signature algorithm identifier.</returns>
            protected sealed override CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierCore(
                IDigitalId digitalId, string hashAlgorithm)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Signs a digest with the specified digital id.
            /// </summary>
            /// <param name="data">The digest to sign.</param>
            /// <param name="digitalId">The digital id to sign with.</param>
            /// <param name="hashAlgorithm">The digest hash algorithm.</param>
            /// <param name="rsaSignaturePadding">For RSA signature use, the signing padding.</param>
            /// <returns>The signature value.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> SignCore(byte[] data, IDigitalId digitalId,
                string hashAlgorithm, object rsaSignaturePadding)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Creates a x.509 public key certificate.
            /// </summary>
            /// <param name="subjectName">The certificate subject name.</param>
            /// <param name="subjectPublicKey">The certificate public key.</param>
            /// <param name="issuer">The certificate issuer.</param>
            /// <param name="notBefore">The certificate validity date-time start.</param>
            /// <param name="notAfter">The certificate validity date-time end.</param>
            /// <param name="serialNumber">The certificate serial number.</param>
            /// <param name="extensions">The certificate extensions.</param>
            /// <param name="hashAlgorithm">The signature hash algorithm.</param>
            /// <param name="rsaSignaturePadding">The RSA signature padding scheme.</param>
            /// <returns>The certificate value.</returns>
            protected sealed override CryptoServiceOperationResult<byte[]> CreateCertificateCore(string subjectName,
                PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter,
                byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm,
                object rsaSignaturePadding)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Returns data for a digital id.
            /// </summary>
            /// <param name="digitalId">The digital id.</param>
            /// <returns>The digital id data.</returns>
            public sealed override DigitalIdData GetDigitalIdData(IDigitalId digitalId)
            {
                return Return(cryptoService => cryptoService.GetDigitalIdDataCore(digitalId));
            }

            /// <summary>
            /// Gets certificate data for a digital id.
            /// </summary>
            /// <param name="digitalId">The digital id.</param>
            /// <returns>The certificate.</returns>
            public sealed override CertificateData GetCertificateData(IDigitalId digitalId)
            {
                return Return(cryptoService => cryptoService.GetCertificateDataCore(digitalId));
            }

            /// <summary>
            /// Gets certificates data from a X.509 certificate file.
            /// </summary>
            /// <param name="rawData">Raw data.</param>
            /// <returns>Certificates data.</returns>
            public sealed override CertificateData[] GetCertificatesData(byte[] rawData)
            {
                return Return(cryptoService => cryptoService.GetCertificatesDataCore(rawData));
            }

            /// <summary>
            /// Gets certificate data from a X.509 certificate revocation list file.
            /// </summary>
            /// <param name="rawData">Raw data.</param>
            /// <returns>Certificate revocation list data.</returns>
            public sealed override CertificateRevocationListData GetCertificateRevocationListData(byte[] rawData)
            {
                return Return(cryptoService => cryptoService.GetCertificateRevocationListDataCore(rawData));
            }

            /// <summary>
            /// Gets certificate data from a On-line Certificate Status Protocol response file.
            /// </summary>
            /// <param name="rawData">Raw data.</param>
            /// <returns>On-line Certificate Status Protocol response data.</returns>
            public sealed override OnlineCertificateStatusProtocolResponseData GetOnlineCertificateStatusProtocolResponseData(
                byte[] rawData)
            {
                return Return(
                    cryptoService => cryptoService.GetOnlineCertificateStatusProtocolResponseDataCore(rawData));
            }

            /// <summary>
            /// Gets the public key size of the specified digital id.
            /// </summary>
            /// <param name="digitalId">The digital id.</param>
            public sealed override int GetPublicKeySize(IDigitalId digitalId)
            {
                return Return(cryptoService => cryptoService.GetPublicKeySizeCore(digitalId));
            }

            /// <summary>
            /// Generates a ESS Signing Certificate (v2).
            /// </summary>
            /// <param name="certificateData">The certificate.</param>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <param name="includeIssuerAndSerial">Include IssuerAndSerial or not.</param>
            /// <returns>The generated value.</returns>
            public sealed override byte[] GenerateEssSigningCertificateV2(CertificateData certificateData,
                string hashAlgorithm, bool includeIssuerAndSerial)
            {
                return Return(cryptoService => cryptoService.GenerateEssSigningCertificateV2Core(certificateData,
                    hashAlgorithm, includeIssuerAndSerial));
            }

            /// <summary>
            /// Generates content of a CMS SignedData.
            /// </summary>
            /// <param name="signer">The signer.</param>
            /// <param name="content">The content.</param>
            /// <param name="detached">Indicates whether the encapsulated content is not included or not.</param>
            /// <returns>The generated value.</returns>
            public sealed override byte[] GenerateCmsSignedData(CmsSigner signer, Stream content, bool detached)
            {
                // Goes through the stream variant so that each back end, in turn, reads the
                // content from the same starting position.
                return Return(
                    (cryptoService, stream) => cryptoService.GenerateCmsSignedDataCore(signer, stream, detached),
                    content);
            }

            /// <summary>
            /// Verifies the signature on the first SignerInfo of a content of a CMS SignedData.
            /// </summary>
            /// <param name="cmsSignedDataBytes">The content.</param>
            /// <param name="content">The detached encapsulated content.</param>
            /// <returns>True if the signature verify successfully, false otherwise.</returns>
            public sealed override bool VerifyFirstCmsSignerInfoSignature(byte[] cmsSignedDataBytes, Stream content)
            {
                // With no detached content there is nothing to rewind, so the plain loop is used
                // and null is passed straight through to each back end. Calling the stream variant
                // would fail on content.CanSeek.
                if (content == null)
                {
                    return
                        Return(
                            cryptoService =>
                                cryptoService.VerifyFirstCmsSignerInfoSignatureCore(cmsSignedDataBytes,
                                    content));
                }

                return Return(
                    (cryptoService, stream) =>
                        cryptoService.VerifyFirstCmsSignerInfoSignatureCore(cmsSignedDataBytes, stream),
                    content);
            }

            /// <summary>
            /// Adds unsigned attributes to the first SignerInfo of a content of a CMS SignedData.
            /// </summary>
            /// <param name="cmsSignedDataBytes">The content.</param>
            /// <param name="attributes">The attributes.</param>
            /// <returns>The content with unsigned attributes added.</returns>
            public sealed override byte[] AddFirstCmsSignerInfoUnsignedAttributes(byte[] cmsSignedDataBytes,
                ICollection<CryptoAttributeObject> attributes)
            {
                return
                    Return(
                        cryptoService =>
                            cryptoService.AddFirstCmsSignerInfoUnsignedAttributesCore(cmsSignedDataBytes, attributes));
            }

            /// <summary>
            /// Decodes the CMS SignedData content.
            /// </summary>
            /// <param name="cmsSignedDataBytes">The content.</param>
            /// <param name="reencode">Indicates whether the encapsulated content must be re-encoded.</param>
            /// <returns>The decoded value.</returns>
            public sealed override CmsSignedData DecodeCmsSignedData(byte[] cmsSignedDataBytes, bool reencode)
            {
                return Return(
                    cryptoService => cryptoService.DecodeCmsSignedDataCore(cmsSignedDataBytes, reencode));
            }

            /// <summary>
            /// Decodes the Tst info content message imprint.
            /// </summary>
            /// <param name="tstInfoDataBytes">The content.</param>
            /// <returns>The message imprint.</returns>
            public sealed override Tsp.MessageImprint DecodeTstInfoMessageImprint(byte[] tstInfoDataBytes)
            {
                return Return(
                    cryptoService => cryptoService.DecodeTstInfoMessageImprintCore(tstInfoDataBytes));
            }

            /// <summary>
            /// Returns a digital id for a CSP cryptography service provider parameters.
            /// </summary>
            /// <param name="cspParameters">The CSP parameters.</param>
            /// <returns>The converted value.</returns>
            public sealed override X509Certificate2 ConvertCspParametersToCertificate(CspParameters cspParameters)
            {
                return Return(
                    cryptoService => cryptoService.ConvertCspParametersToCertificateCore(cspParameters));
            }

            /// <summary>
            /// Generates a DigestInfo object.
            /// </summary>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <param name="hash">The hash value.</param>
            /// <returns>The generated value.</returns>
            public sealed override byte[] GenerateDigestInfo(string hashAlgorithm, byte[] hash)
            {
                return Return(cryptoService => cryptoService.GenerateDigestInfoCore(hashAlgorithm, hash));
            }

            /// <summary>
            /// Converts the format of a signature generated by a DSA signing algorithm.
            /// </summary>
            /// <param name="signature">The signature.</param>
            /// <param name="n">The n parameter.</param>
            /// <param name="dstFormat">The DSA signature format to transform the signature to.</param>
            /// <returns>The signature in the specified format.</returns>
            public sealed override byte[] ConvertDSASignatureFormat(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
            {
                return
                    Return(
                        cryptoService => cryptoService.ConvertDSASignatureFormatCore(signature, n, dstFormat));
            }

            /// <summary>
            /// Decodes Asn encoded data.
            /// </summary>
            /// <param name="encodedData">The encoded data.</param>
            /// <param name="decodedType">The type of the decoded data.</param>
            /// <returns>The decoded value.</returns>
            public sealed override object DecodeAsn(byte[] encodedData, Type decodedType)
            {
                return Return(cryptoService => cryptoService.DecodeAsnCore(encodedData, decodedType));
            }

            /// <summary>
            /// Encodes data with an Asn parser (only DER is supported for now).
            /// </summary>
            /// <param name="value">The data to encode.</param>
            /// <param name="isDer">Indicates whether the input is a DER one or not (only DER is supported).</param>
            /// <returns>The encoded value.</returns>
            public sealed override byte[] EncodeAsn(object value, bool isDer)
            {
                return Return(cryptoService => cryptoService.EncodeAsnCore(value, isDer));
            }

            /// <summary>
            /// Gets a DER-encoded ASN.1 type : a Time-Stamping Authority (TSA) token (RFC 3161).
            /// </summary>
            /// <param name="timeStampClient">The TSA endpoint.</param>
            /// <param name="data">The data to time stamp.</param>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <param name="requestedPolicyOid">The Time-Stamping Authority (TSA) policy identifier (OID), optional.</param>
            /// <param name="nonce">The nonce to include in the time-stamp.</param>
            /// <param name="requestSignerCertificates">Indicates whether to request signer certificates or not.</param>
            /// <param name="extensions">The extensions to add to X509 SignerInfo unsigned attributes.</param>
            /// <returns>A DER-encoded ASN.1 type : a TimeStampToken.</returns>
            public sealed override byte[] GetTimeStampToken(ITimeStampClient timeStampClient, byte[] data,
                string hashAlgorithm = "SHA256", string requestedPolicyOid = null, byte[] nonce = null,
                bool requestSignerCertificates = true, X509ExtensionCollection extensions = null)
            {
                return
                    Return(
                        cryptoService =>
                            cryptoService.GetTimeStampTokenCore(timeStampClient, data, hashAlgorithm,
                                requestedPolicyOid, nonce, requestSignerCertificates, extensions));
            }

            /// <summary>
            /// Gets a DER-encoded ASN.1 type : an On-line Certificate Status Protocol (OCSP) validation response (RFC 6960).
            /// </summary>
            /// <param name="onlineCertificateStatusProtocolClient">The OCSP endpoint.</param>
            /// <param name="url">The URL to get the OCSP response from.</param>
            /// <param name="certificate">The certificate.</param>
            /// <param name="issuer">The issuer (required if certificate argument is a Digital ID).</param>
            /// <param name="certIdHashAgorithm">The hash algorithm to identify the certificate.</param>
            /// <returns>A DER-encoded On-line Certificate Status Protocol (OCSP) type : HTTP Response from a OCSP endpoint with a On-line Certificate Status Protocol (OCSP) validation response.</returns>
            public sealed override byte[] GetOnlineCertificateStatusProtocolResponse(
                IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url,
                IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
            {
                return
                    Return(
                        cryptoService =>
                            cryptoService.GetOnlineCertificateStatusProtocolResponseCore(
                                onlineCertificateStatusProtocolClient, url, certificate, issuer, certIdHashAgorithm));
            }

            /// <summary>
            /// Gets the signature algorithm identifier for the specified digital id.
            /// </summary>
            /// <param name="digitalId">The digital id.</param>
            /// <param name="hashAlgorithm">The hash algorithm.</param>
            /// <returns>The signature algorithm identifier.</returns>
            public sealed override string GetSignatureAlgorithmIdentifier(IDigitalId digitalId, string hashAlgorithm)
            {
                return
                    Return(cryptoService => cryptoService.GetSignatureAlgorithmIdentifierCore(digitalId, hashAlgorithm));
            }

            /// <summary>
            /// Signs a digest with the specified digital id.
            /// </summary>
            /// <param name="data">The digest to sign.</param>
            /// <param name="digitalId">The digital id to sign with.</param>
            /// <param name="hashAlgorithm">The digest hash algorithm.</param>
            /// <param name="rsaSignaturePadding">For RSA signature use, the signing padding.</param>
            /// <returns>The signature value.</returns>
            public sealed override byte[] Sign(byte[] data, IDigitalId digitalId, string hashAlgorithm,
                object rsaSignaturePadding)
            {
                return Return(
                    cryptoService => cryptoService.SignCore(data, digitalId, hashAlgorithm, rsaSignaturePadding));
            }

            /// <summary>
            /// Creates a x.509 public key certificate.
            /// </summary>
            /// <param name="subjectName">The certificate subject name.</param>
            /// <param name="subjectPublicKey">The certificate public key.</param>
            /// <param name="issuer">The certificate issuer.</param>
            /// <param name="notBefore">The certificate validity date-time start.</param>
            /// <param name="notAfter">The certificate validity date-time end.</param>
            /// <param name="serialNumber">The certificate serial number.</param>
            /// <param name="extensions">The certificate extensions.</param>
            /// <param name="hashAlgorithm">The signature hash algorithm.</param>
            /// <param name="rsaSignaturePadding">The RSA signature padding scheme.</param>
            /// <returns>The certificate value.</returns>
            public sealed override byte[] CreateCertificate(string subjectName, PublicKey subjectPublicKey,
                IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber,
                X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
            {
                return
                    Return(
                        cryptoService =>
                            cryptoService.CreateCertificateCore(subjectName, subjectPublicKey, issuer, notBefore,
                                notAfter, serialNumber, extensions, hashAlgorithm, rsaSignaturePadding));
            }

            /// <summary>
            /// Overridable so that a subclass can supply its own exception types. The
            /// nested-composite catch also goes through this method, which lets the outer composite
            /// re-wrap an inner list of unavailable services.
            /// </summary>
            protected virtual Exception CreateOperationNotAvailableException(CryptoService[] cryptoServices)
            {
                return new CryptoServiceOperationNotAvailableException(cryptoServices);
            }

            protected virtual Exception CreateCryptographicException(string message, Exception inner)
            {
                return new CryptographicException(message, inner);
            }

            /// <summary>
            /// Tries each back end in array order and returns the first success, so the order of
            /// DefaultInstances decides which library does the work: DotNet first, then
            /// BouncyCastle. NotSupported is skipped without being recorded. NotAvailable, Error
            /// and any thrown exception are recorded by back-end index, and the loop moves on. Once
            /// the loop is done, the outcome depends on what was recorded. Nothing recorded (every
            /// back end returned NotSupported, or the array is empty) gives "not supported". Any
            /// recorded error gives a cryptographic exception whose message joins all error
            /// messages and whose inner exception is the last error. Otherwise, NotAvailable
            /// results give an exception that lists exactly those back ends. Errors therefore win
            /// over NotAvailable whenever both occur. For example, if DotNet is NotAvailable and
            /// BouncyCastle throws, the caller gets the error, not the availability report.
            /// </summary>
            private T Return<T>(Func<CryptoService, CryptoServiceOperationResult<T>> operation)
            {
                // Created lazily on the first failure, so a success or an all-NotSupported run
                // allocates nothing. A null array after the loop is what marks the "not supported"
                // case.
                CryptoServiceOperationResult<T>[] results = null;
                for (int i = 0; i < cryptoServices.Length; i++)
                {
                    try
                    {
                        // The delegate calls the protected Core member on another instance. This
                        // is allowed because the call is made from inside the CryptoService
                        // hierarchy.
                        var result = operation(cryptoServices[i]);
                        switch (result.Status)
                        {
                            case CryptoServiceOperationStatus.Success:
                                return result.Result;
                            case CryptoServiceOperationStatus.NotSupported:
                                // NotSupported counts as "not my job" rather than a failure. It
                                // leaves no trace, so it never shows up in error or availability
                                // reports.
                                break;
                            case CryptoServiceOperationStatus.NotAvailable:
                            case CryptoServiceOperationStatus.Error:
                                if (results == null)
                                {
                                    // Sized to the number of back ends and indexed by i, so a slot
                                    // stays null for every back end that returned NotSupported or
                                    // that ran before the first failure. This relies on
                                    // CryptoServiceOperationResult<T> being a value type with a
                                    // default Status, since the later loops read .Status on every
                                    // slot without a null check.
                                    results = new CryptoServiceOperationResult<T>[cryptoServices.Length];
                                }

                                // Kept at index i so that, after the loop, a NotAvailable slot can
                                // be mapped back to cryptoServices[i] to name the back end that
                                // could not run.
                                results[i] = result;
                                break;
                        }
                    }
                    catch (CryptoServiceOperationNotAvailableException ex)
                    {
                        // Nested composite cryptography service exception
                        throw CreateOperationNotAvailableException(ex.CryptoServices);
                    }
                    catch (Exception ex)
                    {
                        if (results == null)
                        {
                            results = new CryptoServiceOperationResult<T>[cryptoServices.Length];
                        }

                        // An unexpected throw from a back end is turned into an Error result, so
                        // one library crashing does not stop the others from being tried.
                        results[i] = new CryptoServiceOperationResult<T>(ex);
                    }
                }

                if (results == null)
                {
                    // Reached only when every back end returned NotSupported, or when there are no
                    // back ends at all.
                    throw new CryptographicException("Cryptographic operation not supported.");
                }

                // Slots left at their default value are excluded here as long as that default is
                // not Error.
                var operationErrors = Array.FindAll(results,
                    result => result.Status == CryptoServiceOperationStatus.Error);
                // Any Error outranks NotAvailable, so a genuine failure is not hidden behind a
                // request to install or enable another back end.
                if (operationErrors.Length > 0)
                {
                    // Message example: errors "a" and "b" produce "...operation: 'a', 'b'. See
                    // inner exception for details.", with the exception from "b" as the inner
                    // exception.
                    throw CreateCryptographicException(
                        string.Format(
                            "Internal error occurred while performing cryptographic operation: {0}. See inner exception for details.",
                            Messages.Join(
                                Array.ConvertAll(operationErrors,
                                    result => "'" + result.Error.Message + "'"), ", ", true)),
                        operationErrors[operationErrors.Length - 1].Error);
                }

                var notAvailableCryptoServices = new List<CryptoService>();
                for (int i = 0; i < results.Length; i++)
                {
                    // Slots for back ends that returned NotSupported, or that ran before the first
                    // failure, do not match here, so only back ends that reported NotAvailable are
                    // named.
                    if (results[i].Status == CryptoServiceOperationStatus.NotAvailable)
                    {
                        notAvailableCryptoServices.Add(cryptoServices[i]);
                    }
                }

                // Reached when failures were recorded but none of them was an error, so every
                // recorded failure was NotAvailable.
                throw CreateOperationNotAvailableException(notAvailableCryptoServices.ToArray());
            }

            /// <summary>
            /// Stream variant of the fallback loop. Every back end must read the same bytes, but
            /// each one advances the stream, so the start position is saved once and restored
            /// before each attempt. A stream that cannot seek is first copied in full into a memory
            /// stream, which makes the rewind possible. The copy is read from the caller's current
            /// position, so only the remaining bytes are seen by the back ends. The copy is owned
            /// here and disposed in the finally block, after the whole loop has run. The caller's
            /// stream is never disposed here, but it is left at its end whenever a copy was made.
            /// </summary>
            private T Return<T>(Func<CryptoService, Stream, CryptoServiceOperationResult<T>> operation, Stream content)
            {
                Stream contentMemoryStream = null;
                try
                {
                    // A non-seekable stream can be read only once, so without this copy the second
                    // back end would get an empty stream. Note that the whole remaining content is
                    // then held in memory.
                    if (!content.CanSeek)
                    {
                        contentMemoryStream = new MemoryStream();
                        StreamExtensions.CopyTo(content, contentMemoryStream);
                        contentMemoryStream.Position = 0;
                        content = contentMemoryStream;
                    }

                    // Saved before any back end runs, so a back end that fails halfway still
                    // leaves the next one starting at the same offset, not at zero and not where
                    // the failure stopped.
                    long position = content.Position;

                    return Return(cryptoService =>
                    {
                        // Reset on every attempt, including the first, so the first back end also
                        // starts at the saved offset.
                        content.Position = position;
                        return operation(cryptoService, content);
                    });
                }
                finally
                {
                    if (contentMemoryStream != null)
                    {
                        contentMemoryStream.Dispose();
                    }
                }
            }
        }
    }
}
