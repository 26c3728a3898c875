/*
 * Defines a pluggable set of cryptographic operations (certificate, CMS, timestamp, OCSP, ASN.1
 * and signing work) and exposes two providers and a composite of both. Each operation is split
 * into a protected abstract Core method, which reports its outcome as a
 * CryptoServiceOperationResult with a status, and a public virtual wrapper that passes that result
 * through Return to unwrap it or throw. CompositeCryptoService overrides every public wrapper so
 * that it calls the Core methods of its member providers in array order and returns the first
 * success. Not-supported answers are skipped, and failures are collected until one provider
 * succeeds or all have been tried. For operations that read a Stream, the composite buffers
 * non-seekable input and rewinds it before each provider runs, so every attempt sees the same
 * bytes.
 */
using System;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.IO;
using System.Collections.Generic;
using RalsaLin.Office.Cryptography.Cms;
using RalsaLin.Office.Cryptography.Impl.BouncyCastle;
using RalsaLin.Office.Cryptography.Impl.DotNet;
using RalsaLin.Office.Cryptography.Tsp;
using RalsaLin.Office.Cryptography.X509;
using RalsaLin.Office.Cryptography.X509.Transports;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Cryptography
{
    /// <summary>
    /// Subclasses implement the Core methods. Callers use the public wrappers, which turn a
    /// non-success status into an exception rather than returning it.
    /// </summary>
    abstract class CryptoService
    {
        /// <summary>
        /// These two static provider instances are the members that make up DefaultInstances below.
        /// </summary>
        public static readonly CryptoService DotNet = new DotNetCryptoService();
        public static readonly CryptoService BouncyCastle = new BouncyCastleCryptoService();

        /// <summary>
        /// Static field initializers run in textual order, so DotNet and BouncyCastle are already
        /// assigned when this array is built and it never holds nulls. The array order is the order
        /// in which Default tries the providers.
        /// </summary>
        internal static readonly CryptoService[] DefaultInstances = new CryptoService[] { DotNet, BouncyCastle };
        /// <summary>
        /// The composite keeps this same array reference and does not copy it, so changing an
        /// element of DefaultInstances changes which providers Default tries and in what order.
        /// </summary>
        public static readonly CryptoService Default = new CompositeCryptoService(DefaultInstances);

        /// <summary>
        /// ToString returns this value, and the composite builds its own Name and HelpLink by
        /// joining these properties from its members.
        /// </summary>
        public abstract string Name { get; }
        public abstract string HelpLink { get; }

        protected CryptoService()
        {
        }

        /// <summary>
        /// Core contract: return a result whose Status says whether the work succeeded, is not
        /// supported, is not available, or failed with an Error. Only the Success case is
        /// unwrapped; the other three become exceptions in the single-provider Return, or are
        /// collected by the composite's retry loop.
        /// </summary>
        protected abstract CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(IDigitalId digitalId);
        protected abstract CryptoServiceOperationResult<X509.CertificateData> GetCertificateDataCore(IDigitalId digitalId);
        protected abstract CryptoServiceOperationResult<X509.CertificateData[]> GetCertificatesDataCore(byte[] rawData);
        protected abstract CryptoServiceOperationResult<X509.CertificateRevocationListData> GetCertificateRevocationListDataCore(byte[] rawData);
        protected abstract CryptoServiceOperationResult<X509.OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataCore(byte[] rawData);

        protected abstract CryptoServiceOperationResult<int> GetPublicKeySizeCore(IDigitalId digitalId); 
        protected abstract CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Core(X509.CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial);
        protected abstract CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataCore(CmsSigner signer, Stream content, bool detached); 
        protected abstract CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureCore(byte[] cmsSignedDataBytes, Stream content);
        protected abstract CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes);
        protected abstract CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataCore(byte[] cmsSignedDataBytes, bool reencode);
        protected abstract CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintCore(byte[] tstInfoDataBytes);
        protected abstract CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(CspParameters cspParameters);
        protected abstract CryptoServiceOperationResult<byte[]> GenerateDigestInfoCore(string hashAlgorithm, byte[] hash);
        protected abstract CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatCore(byte[] signature, byte[] n, DSASignatureFormat dstFormat);
        protected abstract CryptoServiceOperationResult<object> DecodeAsnCore(byte[] encodedData, Type decodedType);
        protected abstract CryptoServiceOperationResult<byte[]> EncodeAsnCore(object value, bool isDer);

        protected abstract CryptoServiceOperationResult<byte[]> GetTimeStampTokenCore(ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid, byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions);
        protected abstract CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseCore(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm);
        protected abstract CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierCore(IDigitalId digitalId, string hashAlgorithm);
        protected abstract CryptoServiceOperationResult<byte[]> SignCore(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding);
        protected abstract CryptoServiceOperationResult<byte[]> CreateCertificateCore(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding);

        /// <summary>
        /// Every public wrapper follows the same pattern: call the matching Core method on this
        /// provider and unwrap the result with Return. They are virtual only so that the composite
        /// can replace them with its provider-by-provider loop.
        /// </summary>
        public virtual DigitalIdData GetDigitalIdData(IDigitalId digitalId)
        {
            return Return(GetDigitalIdDataCore(digitalId));
        }

        public virtual X509.CertificateData GetCertificateData(IDigitalId digitalId)
        {
            return Return(GetCertificateDataCore(digitalId));
        }

        public virtual X509.CertificateData[] GetCertificatesData(byte[] rawData)
        {
            return Return(GetCertificatesDataCore(rawData));
        }

        public virtual X509.CertificateRevocationListData GetCertificateRevocationListData(byte[] rawData)
        {
            return Return(GetCertificateRevocationListDataCore(rawData));
        }

        public virtual X509.OnlineCertificateStatusProtocolResponseData GetOnlineCertificateStatusProtocolResponseData(byte[] rawData)
        {
            return Return(GetOnlineCertificateStatusProtocolResponseDataCore(rawData));
        }

        public virtual int GetPublicKeySize(IDigitalId digitalId)
        {
            return Return(GetPublicKeySizeCore(digitalId));
        }

        /// <summary>
        /// The three arguments are forwarded to the Core method unchanged. Their meaning is defined
        /// by each provider's implementation.
        /// </summary>
        public virtual byte[] GenerateEssSigningCertificateV2(X509.CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial)
        {
            return Return(GenerateEssSigningCertificateV2Core(certificateData, hashAlgorithm, includeIssuerAndSerial));
        }

        /// <summary>
        /// On a single provider the stream is passed as is with no buffering or rewinding. Only the
        /// composite override rewinds it between attempts.
        /// </summary>
        public virtual byte[] GenerateCmsSignedData(CmsSigner signer, Stream content, bool detached)
        {
            return Return(GenerateCmsSignedDataCore(signer, content, detached));
        }

        public virtual bool VerifyFirstCmsSignerInfoSignature(byte[] cmsSignedDataBytes, Stream content)
        {
            return Return(VerifyFirstCmsSignerInfoSignatureCore(cmsSignedDataBytes, content));
        }

        public virtual byte[] AddFirstCmsSignerInfoUnsignedAttributes(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            return Return(AddFirstCmsSignerInfoUnsignedAttributesCore(cmsSignedDataBytes, attributes));
        }

        public virtual CmsSignedData DecodeCmsSignedData(byte[] cmsSignedDataBytes, bool reencode)
        {
            return Return(DecodeCmsSignedDataCore(cmsSignedDataBytes, reencode));
        }

        public virtual MessageImprint DecodeTstInfoMessageImprint(byte[] tstInfoDataBytes)
        {
            return Return(DecodeTstInfoMessageImprintCore(tstInfoDataBytes));
        }

        public virtual X509Certificate2 ConvertCspParametersToCertificate(CspParameters cspParameters)
        {
            return Return(ConvertCspParametersToCertificateCore(cspParameters));
        }

        public virtual byte[] GenerateDigestInfo(string hashAlgorithm, byte[] hash)
        {
            return Return(GenerateDigestInfoCore(hashAlgorithm, hash));
        }

        public virtual byte[] ConvertDSASignatureFormat(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
        {
            return Return(ConvertDSASignatureFormatCore(signature, n, dstFormat));
        }

        public virtual object DecodeAsn(byte[] encodedData, Type decodedType)
        {
            return Return(DecodeAsnCore(encodedData, decodedType));
        }

        public virtual byte[] EncodeAsn(object value, bool isDer)
        {
            return Return(EncodeAsnCore(value, isDer));
        }

        /// <summary>
        /// The hash algorithm defaults to "SHA256". The composite override declares the same
        /// defaults; this matters because C# takes optional-parameter defaults from the static type
        /// used at the call site.
        /// </summary>
        public virtual byte[] GetTimeStampToken(ITimeStampClient timeStampClient, byte[] data, string hashAgorithm = "SHA256", string requestedPolicyOid = null, byte[] nonce = null, bool requestSignerCertificates = true, X509ExtensionCollection extensions = null)
        {
            return Return(GetTimeStampTokenCore(timeStampClient, data, hashAgorithm, requestedPolicyOid, nonce, requestSignerCertificates, extensions));
        }

        public virtual byte[] GetOnlineCertificateStatusProtocolResponse(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
        {
            return Return(GetOnlineCertificateStatusProtocolResponseCore(onlineCertificateStatusProtocolClient, url, certificate, issuer, certIdHashAgorithm));
        }

        public virtual string GetSignatureAlgorithmIdentifier(IDigitalId digitalId, string hashAlgorithm)
        {
            return Return(GetSignatureAlgorithmIdentifierCore(digitalId, hashAlgorithm));
        }

        public virtual byte[] Sign(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
        {
            return Return(SignCore(data, digitalId, hashAlgorithm, rsaSignaturePadding));
        }

        public virtual byte[] CreateCertificate(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
        {
            return Return(CreateCertificateCore(subjectName, subjectPublicKey, issuer, notBefore, notAfter, serialNumber, extensions, hashAlgorithm, rsaSignaturePadding));
        }

        /// <summary>
        /// Maps a Core result to a value or an exception. NotSupported becomes a plain
        /// CryptographicException. NotAvailable becomes the dedicated exception, naming only this
        /// provider. Error becomes a CryptographicException with result.Error as the inner
        /// exception. Any other status, Success included, falls through to the default branch and
        /// returns Result.
        /// </summary>
        T Return<T>(CryptoServiceOperationResult<T> result)
        {
            switch (result.Status)
            {
                case CryptoServiceOperationStatus.NotSupported:
                    throw new CryptographicException("Cryptographic operation not supported.");

                case CryptoServiceOperationStatus.NotAvailable:
                    // Wrapping this provider in a one-element array matches the shape the
                    // composite produces when it lists every unavailable member.
                    throw new CryptoServiceOperationNotAvailableException(new CryptoService[] { this });

                case CryptoServiceOperationStatus.Error:
                    throw new CryptographicException("Internal error occurred while performing cryptographic operation. See inner exception for details.", result.Error);

                default:
                    return result.Result;
            }
        }

        /// <summary>
        /// Sealed, so every provider, composites included, is displayed by its Name.
        /// </summary>
        public sealed override String ToString()
        {
            return Name;
        }

        /// <summary>
        /// A provider made of other providers. None of its own Core methods do any work: each one
        /// throws NotSupportedException. All behaviour comes from the overridden public methods,
        /// which call the members' Core methods directly and so bypass the members' own public
        /// wrappers and their Return.
        /// </summary>
        internal class CompositeCryptoService : CryptoService
        {
            /// <summary>
            /// The members in the order they are tried. This is the caller's array, not a copy.
            /// </summary>
            readonly CryptoService[] cryptoServices;

            internal CompositeCryptoService(CryptoService[] cryptoServices)
            {
                // Stores the array reference without any check. An empty array makes every
                // operation fail with the "not supported" exception, because the retry loop then
                // records no results.
                this.cryptoServices = cryptoServices;
            }

            /// <summary>
            /// Passes each member's Name, in array order, with the separator ", " to Messages.Join.
            /// </summary>
            public sealed override String Name
            {
                get { return Messages.Join(Array.ConvertAll<CryptoService, String>(cryptoServices, delegate(CryptoService cryptoService) { return cryptoService.Name; }), ", ", false); }
            }

            /// <summary>
            /// Built in the same way as Name, but from each member's HelpLink.
            /// </summary>
            public sealed override string HelpLink
            {
                get { return Messages.Join(Array.ConvertAll<CryptoService, String>(cryptoServices, delegate(CryptoService cryptoService) { return cryptoService.HelpLink; }), ", ", false); }
            }

            /// <summary>
            /// If a composite is itself a member of another composite, the outer loop calls this
            /// method. The NotSupportedException it throws is caught by the outer loop's general
            /// catch and recorded as a failed result, not treated as a skipped provider.
            /// </summary>
            protected sealed override CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(IDigitalId digitalId)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<X509.CertificateData> GetCertificateDataCore(IDigitalId digitalId)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<X509.CertificateData[]> GetCertificatesDataCore(byte[] rawData)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<X509.CertificateRevocationListData> GetCertificateRevocationListDataCore(byte[] rawData)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<X509.OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataCore(byte[] rawData)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<int> GetPublicKeySizeCore(IDigitalId digitalId)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Core(X509.CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataCore(CmsSigner signer, Stream content, bool detached)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureCore(byte[] cmsSignedDataBytes, Stream content)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataCore(byte[] cmsSignedDataBytes, bool reencode)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintCore(byte[] tstInfoDataBytes)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(CspParameters cspParameters)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> GenerateDigestInfoCore(string hashAlgorithm, byte[] hash)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatCore(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<object> DecodeAsnCore(byte[] encodedData, Type decodedType)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> EncodeAsnCore(object value, bool isDer)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> GetTimeStampTokenCore(ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid, byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseCore(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierCore(IDigitalId digitalId, string hashAlgorithm)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> SignCore(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
            {
                throw new NotSupportedException();
            }

            protected sealed override CryptoServiceOperationResult<byte[]> CreateCertificateCore(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Each public override captures its arguments in a lambda and lets the retry loop
            /// apply that lambda to one member after another.
            /// </summary>
            public sealed override DigitalIdData GetDigitalIdData(IDigitalId digitalId)
            {
                return Return(cryptoService => cryptoService.GetDigitalIdDataCore(digitalId));
            }

            public sealed override X509.CertificateData GetCertificateData(IDigitalId digitalId)
            {
                return Return(cryptoService => cryptoService.GetCertificateDataCore(digitalId));
            }

            public sealed override X509.CertificateData[] GetCertificatesData(byte[] rawData)
            {
                return Return(cryptoService => cryptoService.GetCertificatesDataCore(rawData));
            }

            public sealed override X509.CertificateRevocationListData GetCertificateRevocationListData(byte[] rawData)
            {
                return Return(cryptoService => cryptoService.GetCertificateRevocationListDataCore(rawData));
            }

            public sealed override X509.OnlineCertificateStatusProtocolResponseData GetOnlineCertificateStatusProtocolResponseData(byte[] rawData)
            {
                return Return(cryptoService => cryptoService.GetOnlineCertificateStatusProtocolResponseDataCore(rawData));
            }

            public sealed override int GetPublicKeySize(IDigitalId digitalId)
            {
                return Return(cryptoService => cryptoService.GetPublicKeySizeCore(digitalId));
            }

            public sealed override byte[] GenerateEssSigningCertificateV2(X509.CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial)
            {
                return Return(cryptoService => cryptoService.GenerateEssSigningCertificateV2Core(certificateData, hashAlgorithm, includeIssuerAndSerial));
            }

            /// <summary>
            /// Generating signed data reads the content stream, so this goes through the
            /// stream-aware Return, which rewinds the content before each provider tries.
            /// </summary>
            public sealed override byte[] GenerateCmsSignedData(CmsSigner signer, Stream content, bool detached)
            {
                return Return((cryptoService, stream) => cryptoService.GenerateCmsSignedDataCore(signer, stream, detached), content);
            }

            public sealed override bool VerifyFirstCmsSignerInfoSignature(byte[] cmsSignedDataBytes, Stream content)
            {
                // A null content cannot go through the stream-aware Return, because that method
                // reads content.CanSeek and would throw on null. So null is passed straight to
                // each provider through the plain loop, and only a real stream gets buffering and
                // rewinding.
                return content == null ? Return(cryptoService => cryptoService.VerifyFirstCmsSignerInfoSignatureCore(cmsSignedDataBytes, content)) : Return((cryptoService, stream) => cryptoService.VerifyFirstCmsSignerInfoSignatureCore(cmsSignedDataBytes, stream), content);
            }

            public sealed override byte[] AddFirstCmsSignerInfoUnsignedAttributes(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
            {
                return Return(cryptoService => cryptoService.AddFirstCmsSignerInfoUnsignedAttributesCore(cmsSignedDataBytes, attributes));
            }

            public sealed override CmsSignedData DecodeCmsSignedData(byte[] cmsSignedDataBytes, bool reencode)
            {
                return Return(cryptoService => cryptoService.DecodeCmsSignedDataCore(cmsSignedDataBytes, reencode));
            }

            public sealed override MessageImprint DecodeTstInfoMessageImprint(byte[] tstInfoDataBytes)
            {
                return Return(cryptoService => cryptoService.DecodeTstInfoMessageImprintCore(tstInfoDataBytes));
            }

            public sealed override X509Certificate2 ConvertCspParametersToCertificate(CspParameters cspParameters)
            {
                return Return(cryptoService => cryptoService.ConvertCspParametersToCertificateCore(cspParameters));
            }

            public sealed override byte[] GenerateDigestInfo(string hashAlgorithm, byte[] hash)
            {
                return Return(cryptoService => cryptoService.GenerateDigestInfoCore(hashAlgorithm, hash));
            }

            public sealed override byte[] ConvertDSASignatureFormat(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
            {
                return Return(cryptoService => cryptoService.ConvertDSASignatureFormatCore(signature, n, dstFormat));
            }

            public sealed override object DecodeAsn(byte[] encodedData, Type decodedType)
            {
                return Return(cryptoService => cryptoService.DecodeAsnCore(encodedData, decodedType));
            }

            public sealed override byte[] EncodeAsn(object value, bool isDer)
            {
                return Return(cryptoService => cryptoService.EncodeAsnCore(value, isDer));
            }

            public sealed override byte[] GetTimeStampToken(ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm = "SHA256", string requestedPolicyOid = null, byte[] nonce = null, bool requestSignerCertificates = true, X509ExtensionCollection extensions = null)
            {
                return Return(cryptoService => cryptoService.GetTimeStampTokenCore(timeStampClient, data, hashAlgorithm, requestedPolicyOid, nonce, requestSignerCertificates, extensions));
            }

            public sealed override byte[] GetOnlineCertificateStatusProtocolResponse(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
            {
                return Return(cryptoService => cryptoService.GetOnlineCertificateStatusProtocolResponseCore(onlineCertificateStatusProtocolClient, url, certificate, issuer, certIdHashAgorithm));
            }

            public sealed override string GetSignatureAlgorithmIdentifier(IDigitalId digitalId, string hashAlgorithm)
            {
                return Return(cryptoService => cryptoService.GetSignatureAlgorithmIdentifierCore(digitalId, hashAlgorithm));
            }

            public sealed override byte[] Sign(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
            {
                return Return(cryptoService => cryptoService.SignCore(data, digitalId, hashAlgorithm, rsaSignaturePadding));
            }

            public sealed override byte[] CreateCertificate(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
            {
                return Return(cryptoService => cryptoService.CreateCertificateCore(subjectName, subjectPublicKey, issuer, notBefore, notAfter, serialNumber, extensions, hashAlgorithm, rsaSignaturePadding));
            }

            /// <summary>
            /// Virtual factory, so a subclass can change the exception type thrown when no member
            /// could perform the operation. Both the immediate rethrow and the final "not
            /// available" outcome go through this method.
            /// </summary>
            protected virtual Exception CreateOperationNotAvailableException(CryptoService[] cryptoServices)
            {
                return new CryptoServiceOperationNotAvailableException(cryptoServices);
            }

            /// <summary>
            /// Virtual factory used for both the "not supported" outcome and the aggregated-error
            /// outcome. It receives null as the inner exception in the first case.
            /// </summary>
            protected virtual Exception CreateCryptographicException(String message, Exception inner)
            {
                return new CryptographicException(message, inner);
            }

            /// <summary>
            /// Tries each member in order and returns the first Success. For example, with Default,
            /// if DotNet answers NotSupported and BouncyCastle answers Success, the loop skips
            /// DotNet and returns BouncyCastle's result. If DotNet fails with Error and
            /// BouncyCastle answers NotAvailable, both are recorded, and the error rule below
            /// throws a CryptographicException naming only DotNet's message.
            /// </summary>
            T Return<T>(Func<CryptoService, CryptoServiceOperationResult<T>> operation)
            {
                // Allocated only when the first non-success, non-skip outcome appears. It is sized
                // to the member count and indexed by member position, so the final loop can map a
                // slot back to cryptoServices[i].
                CryptoServiceOperationResult<T>[] errors = null;

                for (var i = 0; i < cryptoServices.Length; ++i)
                {
                    try
                    {
                        // Any exception thrown by a member, instead of a status result, is handled
                        // by the catch blocks below and does not escape the loop directly.
                        var result = operation(cryptoServices[i]);

                        switch (result.Status)
                        {
                            case CryptoServiceOperationStatus.NotSupported:
                                // A member that does not support the operation leaves no trace. If
                                // every member answers this way, errors stays null.
                                continue;

                            case CryptoServiceOperationStatus.Success:
                                return result.Result;

                            // NotAvailable and Error outcomes are both stored. The loop then moves
                            // on, so a later member can still succeed and hide the earlier
                            // failures.
                            default:
                                if (errors == null)
                                    errors = new CryptoServiceOperationResult<T>[cryptoServices.Length];

                                errors[i] = result;
                                continue;
                        }
                    }
                    catch (CryptoServiceOperationNotAvailableException exception)
                    {
                        throw CreateOperationNotAvailableException(exception.CryptoServices);
                    }
                    catch (Exception exception)
                    {
                        if (errors == null)
                            errors = new CryptoServiceOperationResult<T>[cryptoServices.Length];

                        errors[i] = new CryptoServiceOperationResult<T>(exception);
                        continue;
                    }
                }

                // Reached with errors still null only when no member produced anything but
                // NotSupported, including when there are no members at all.
                if (errors == null)
                    throw CreateCryptographicException("Cryptographic operation not supported.", null);

                // Errors take precedence over unavailability. If any member failed with Error, the
                // NotAvailable outcomes are not reported.
                var cryptoServiceExceptions = Array.FindAll(errors, result => result.Status == CryptoServiceOperationStatus.Error);

                // The message lists each error's message in single quotes, in member order, joined
                // by ", ". Only the last error in that order becomes the inner exception, so
                // earlier ones survive only as text.
                if (cryptoServiceExceptions.Length > 0)
                    throw CreateCryptographicException(String.Format("Internal error occurred while performing cryptographic operation: {0}. See inner exception for details.", Messages.Join(Array.ConvertAll(cryptoServiceExceptions, result => "'" + result.Error.Message + "'"), ", ", true)), cryptoServiceExceptions[cryptoServiceExceptions.Length - 1].Error);

                // Reached only when every recorded outcome is something other than Error. The
                // exception then names just the members whose slot says NotAvailable.
                var notAvailableCryptoServices = new List<CryptoService>();

                for (var i = 0; i < errors.Length; ++i)
                {
                    if (errors[i].Status == CryptoServiceOperationStatus.NotAvailable)
                        notAvailableCryptoServices.Add(cryptoServices[i]);
                }

                throw CreateOperationNotAvailableException(notAvailableCryptoServices.ToArray());
            }

            /// <summary>
            /// Stream-aware variant of the retry loop. Each member may read the content to its end,
            /// so the stream has to be repositioned before every attempt, and that requires a
            /// seekable stream.
            /// </summary>
            T Return<T>(Func<CryptoService, Stream, CryptoServiceOperationResult<T>> operation, Stream content)
            {
                Stream copy = null;
                try
                {
                    // A null content throws here. Seekable streams are used in place, and reading
                    // starts from whatever position the caller left them at.
                    if (!content.CanSeek)
                    {
                        // The buffer is owned by this method and disposed in the finally block.
                        // The caller's stream is never disposed here.
                        copy = new MemoryStream();
                        StreamExtensions.CopyTo(content, copy);
                        // Rewinds the buffer after the copy, because writing left its position at
                        // the end. Without this, the captured start position would point past all
                        // the data.
                        copy.Position = 0;
                        content = copy;
                    }

                    // Captured once, before any provider runs. For a seekable caller stream this
                    // keeps the caller's current position as the start rather than assuming 0. For
                    // the copy it is the start of the buffered bytes.
                    var position = content.Position;

                    // The inner Return runs to completion inside this try block, so the buffer
                    // stays alive for every provider attempt and is disposed only after a result
                    // or exception has come back.
                    return Return(cryptoService =>
                    {
                        // Without this reset, a member that read the stream partly or fully before
                        // answering NotSupported or failing would leave the next member reading
                        // from the wrong offset.
                        content.Position = position;
                        return operation(cryptoService, content);
                    });
                }
                finally
                {
                    // Only the private buffer is disposed. This also happens when the retry loop
                    // throws.
                    if (copy != null)
                        copy.Dispose();
                }
            }
        }
    }
}
