/*
 * Adapts the platform's X509 and System.Security.Cryptography.Pkcs types to the CryptoService
 * contract: it reads certificate data, signs hashes with a certificate's private key, and builds,
 * decodes and verifies CMS signed data with SignedCms. Each override returns a
 * CryptoServiceOperationResult holding either a value, a status such as NotSupported or
 * NotAvailable, or an exception; many overrides return a fixed status without doing any work. The
 * public Core overrides check shared static state before calling their private Impl helpers: a
 * loaded flag, and two SignerInfo accessors resolved once by reflection in the static constructor.
 * Certificates taken from parsed data are released with Reset or Dispose in finally blocks once
 * their data has been copied out.
 */
namespace RalsaLin.Office.Cryptography.Impl.DotNet
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using System.Reflection;
    using System.Security.Cryptography;
    using System.Security.Cryptography.Pkcs;
    using System.Security.Cryptography.X509Certificates;
    using RalsaLin.Office.Cryptography.Cms;
    using RalsaLin.Office.Cryptography.Tsp;
    using RalsaLin.Office.IO;
    using RalsaLin.Office.Cryptography.X509;
    using CmsSigner = RalsaLin.Office.Cryptography.Cms.CmsSigner;
    using ITimeStampClient = RalsaLin.Office.Cryptography.X509.Transports.ITimeStampClient;
    using IOnlineCertificateStatusProtocolClient = RalsaLin.Office.Cryptography.X509.Transports.IOnlineCertificateStatusProtocolClient;
    using OnlineCertificateStatusProtocolResponseData = RalsaLin.Office.Cryptography.X509.OnlineCertificateStatusProtocolResponseData;

    /// <summary>
    /// Callers get NotSupported or NotAvailable statuses, not exceptions, for the many operations
    /// this service does not implement, such as CRL, OCSP, timestamp and ASN.1 work and certificate
    /// creation.
    /// </summary>
    internal sealed class DotNetCryptoService : CryptoService
    {
        /// <summary>
        /// Keys are the hash algorithm names passed to GenerateDigestInfoCore. Lookup uses the
        /// default ordinal comparer, so "sha256" does not match "SHA256". Each byte array is copied
        /// unchanged in front of the caller's hash.
        /// </summary>
        private static readonly Dictionary<string, byte[]> digestInfoPrefixes
            = new Dictionary<string, byte[]> {
                { "MD5", new byte[] { 0x30, 0x20, 0x30, 0x0C, 0x06, 0x08, 0x2A, 0x86, 0x48, 0x86, 0xF7, 0x0D, 0x02, 0x05, 0x05, 0x00, 0x04, 0x10 } },
                { "SHA1", new byte[] { 0x30, 0x21, 0x30, 0x09, 0x06, 0x05, 0x2B, 0x0E, 0x03, 0x02, 0x1A, 0x05, 0x00, 0x04, 0x14 } },
                { "SHA256", new byte[] { 0x30, 0x31, 0x30, 0x0D, 0x06, 0x09, 0x60, 0x86, 0x48, 0x01, 0x65, 0x03, 0x04, 0x02, 0x01, 0x05, 0x00, 0x04, 0x20 } },
                { "SHA384", new byte[] { 0x30, 0x41, 0x30, 0x0D, 0x06, 0x09, 0x60, 0x86, 0x48, 0x01, 0x65, 0x03, 0x04, 0x02, 0x02, 0x05, 0x00, 0x04, 0x30 } },
                { "SHA512", new byte[] { 0x30, 0x51, 0x30, 0x0D, 0x06, 0x09, 0x60, 0x86, 0x48, 0x01, 0x65, 0x03, 0x04, 0x02, 0x03, 0x05, 0x00, 0x04, 0x40 } }
            };

        public override string Name
        {
            get
            {
                return "System.Security.Cryptography.Pkcs";
            }
        }

        public override string HelpLink
        {
            get
            {
                return "https://www.nuget.org/packages/System.Security.Cryptography.Pkcs/";
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
        protected override CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(IDigitalId digitalId)
        {
            // The wrapper is disposed on return, after HasPrivateKey and the certificate fields
            // have been read.
            using (var cert = new DotNetDigitalId(digitalId))
            {
                return new CryptoServiceOperationResult<DigitalIdData>(
                    new DigitalIdData(
                        cert.Certificate.HasPrivateKey,
                        GetCertificateDataImpl(cert.Certificate)));
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
        protected override CryptoServiceOperationResult<CertificateData> GetCertificateDataCore(IDigitalId digitalId)
        {
            using (var cert = new DotNetDigitalId(digitalId))
            {
                return new CryptoServiceOperationResult<CertificateData>(GetCertificateDataImpl(cert.Certificate));
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
        protected override CryptoServiceOperationResult<CertificateData[]> GetCertificatesDataCore(byte[] rawData)
        {
            // Import accepts encoded data that may hold several certificates, and each one becomes
            // one CertificateData in import order. An empty collection yields an empty array.
            var collection = new X509Certificate2Collection();
            collection.Import(rawData);

            var result = new CertificateData[collection.Count];
            for (int i = 0; i < result.Length; i++)
            {
                X509Certificate2 cert = collection[i];
                result[i] = GetCertificateDataImpl(cert);
                // Reset releases the certificate's resources once GetCertificateDataImpl has
                // copied what it needs.
                cert.Reset();
            }

            return new CryptoServiceOperationResult<CertificateData[]>(result);
        }

        protected override CryptoServiceOperationResult<CertificateRevocationListData> GetCertificateRevocationListDataCore(byte[] rawData)
        {
            return new CryptoServiceOperationResult<CertificateRevocationListData>(CryptoServiceOperationStatus.NotSupported);
        }

        protected override CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataCore(byte[] rawData)
        {
            return new CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>(CryptoServiceOperationStatus.NotSupported);
        }

        protected override CryptoServiceOperationResult<int> GetPublicKeySizeCore(IDigitalId digitalId)
        {
            using (var cert = new DotNetDigitalId(digitalId))
            {
                // ExecuteOnPublicKey hands the key to the lambda. A null key gives null, which
                // becomes a NotSupported status instead of a size.
                int? keySize = cert.Certificate.ExecuteOnPublicKey<object, int?>(null, (publicKey, arg) => publicKey == null
                    ? (int?)null
                    : publicKey.KeySize);

                return keySize.HasValue
                    ? new CryptoServiceOperationResult<int>(keySize.GetValueOrDefault())
                    : new CryptoServiceOperationResult<int>(CryptoServiceOperationStatus.NotSupported);
            }
        }

        protected override CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Core(
            CertificateData certificateData,
            string hashAlgorithm,
            bool includeIssuerAndSerial)
        {
            return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);
        }

        protected override CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataCore(CmsSigner signer, Stream content, bool detached)
        {
            // The core CMS signature implementation does not support external private key signatures.
            if (signer.DigitalId.HasExternalPrivateKey)
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

            // isSystemSecurityCryptographyPkcsLoaded is initialised to true and never reassigned
            // here, so only the external-key check above can stop signing at this point.
            if (!isSystemSecurityCryptographyPkcsLoaded)
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);

            return GenerateCmsSignedDataImpl(signer, content, detached);
        }

        protected override CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureCore(byte[] cmsSignedDataBytes, Stream content)
        {
            if (!isSystemSecurityCryptographyPkcsLoaded)
                return new CryptoServiceOperationResult<bool>(CryptoServiceOperationStatus.NotAvailable);

            return VerifyFirstCmsSignerInfoSignatureImpl(cmsSignedDataBytes, content);
        }

        protected override CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
        }

        protected override CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataCore(byte[] cmsSignedDataBytes, bool reencode)
        {
            // Both accessors are null when the static constructor found no matching SignerInfo
            // member. ConvertSignerInfo invokes them without a null check, so this guard must run
            // before DecodeCmsSignedDataImpl.
            if (getSignerSignatureAlgorithm == null
             || getSignerSignature == null)
                return new CryptoServiceOperationResult<CmsSignedData>(CryptoServiceOperationStatus.NotSupported);

            return DecodeCmsSignedDataImpl(cmsSignedDataBytes, reencode);
        }

        protected override CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintCore(byte[] tstInfoDataBytes)
        {
            return new CryptoServiceOperationResult<MessageImprint>(CryptoServiceOperationStatus.NotSupported);
        }

        protected override CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(CspParameters cspParameters)
        {
            if (!isSystemSecurityCryptographyPkcsLoaded)
                return new CryptoServiceOperationResult<X509Certificate2>(CryptoServiceOperationStatus.NotAvailable);

            return ConvertCspParametersToCertificateImpl(cspParameters);
        }

        protected override CryptoServiceOperationResult<byte[]> GenerateDigestInfoCore(string hashAlgorithm, byte[] hash)
        {
            byte[] digestInfoPrefix;
            // An unknown name returns an error result carrying a NotSupportedException instead of
            // throwing it.
            if (digestInfoPrefixes.TryGetValue(hashAlgorithm, out digestInfoPrefix))
            {
                // The output is the prefix followed by the hash. With a prefix of P bytes and a
                // hash of H bytes, the array has P + H bytes and the hash starts at offset P. The
                // hash length is not checked against the algorithm.
                var digestInfo = new byte[digestInfoPrefix.Length + hash.Length];
                Buffer.BlockCopy(digestInfoPrefix, 0, digestInfo, 0, digestInfoPrefix.Length);
                Buffer.BlockCopy(hash, 0, digestInfo, digestInfoPrefix.Length, hash.Length);
                return new CryptoServiceOperationResult<byte[]>(digestInfo);
            }
            else
                return new CryptoServiceOperationResult<byte[]>(new NotSupportedException(
                    string.Format("Hash algorithm '{0}' not supported.", hashAlgorithm)));
        }

        protected override CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatCore(byte[] signature, byte[] n, DSASignatureFormat dstFormat)
        {
            return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
        }

        #region ASN.1

        protected override CryptoServiceOperationResult<object> DecodeAsnCore(byte[] encodedData, Type decodedType)
        {
            return new CryptoServiceOperationResult<object>(CryptoServiceOperationStatus.NotSupported);
        }

        protected override CryptoServiceOperationResult<byte[]> EncodeAsnCore(object value, bool isDer)
        {
            return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
        }

        #endregion

        protected override CryptoServiceOperationResult<byte[]> GetTimeStampTokenCore(ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid, byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions)
        {
            return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
        protected override CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierCore(IDigitalId digitalId, string hashAlgorithm)
        {
            // The hash algorithm name is converted to an OID string before it is matched, so the
            // inner switches compare OIDs rather than names.
            var cert = new DotNetDigitalId(digitalId);
            try
            {
                string signatureAlgorithm = cert.Certificate.ExecuteOnPrivateKey<string, string>(HashAlgorithmOids.All.ToValue(hashAlgorithm), (privateKey, hashOid) =>
                {
                    // The key type and the hash OID together choose an XML signature URI. RSA and
                    // ECDSA accept three hash OIDs and DSA accepts two. Any other combination, or
                    // any other key type, yields null.
                    switch (privateKey)
                    {
                        case RSA _:
                            switch (hashOid)
                            {
                                case "1.3.14.3.2.26": return "http://www.w3.org/2000/09/xmldsig#rsa-sha1";
                                case "2.16.840.1.101.3.4.2.1": return "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256";
                                case "2.16.840.1.101.3.4.2.3": return "http://www.w3.org/2001/04/xmldsig-more#rsa-sha512";
                                default: return null;
                            }
                        case DSA _:
                            switch (hashOid)
                            {
                                case "1.3.14.3.2.26": return "http://www.w3.org/2000/09/xmldsig#dsa-sha1";
                                case "2.16.840.1.101.3.4.2.1": return "http://www.w3.org/2009/xmldsig11#dsa-sha256";
                                default: return null;
                            }
                        case ECDsa _:
                            switch (hashOid)
                            {
                                case "1.3.14.3.2.26": return "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha1";
                                case "2.16.840.1.101.3.4.2.1": return "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha256";
                                case "2.16.840.1.101.3.4.2.3": return "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha512";
                                default: return null;
                            }
                        default:
                            return null;
                    }
                });

                // A null from the lambda is reported as NotSupported, which callers cannot tell
                // apart from a NotSupportedException thrown while the private key is accessed.
                return signatureAlgorithm != null
                    ? new CryptoServiceOperationResult<string>(signatureAlgorithm)
                    : new CryptoServiceOperationResult<string>(CryptoServiceOperationStatus.NotSupported);
            }
            catch (NotSupportedException)
            {
                // Only NotSupportedException is translated. Other exceptions from key access
                // propagate to the caller.
                return new CryptoServiceOperationResult<string>(CryptoServiceOperationStatus.NotSupported);
            }
        }

        protected override CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseCore(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm)
        {
            return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
        protected override CryptoServiceOperationResult<byte[]> SignCore(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
        {
            var cert = new DotNetDigitalId(digitalId);
            // A certificate without a private key gives an Error status, not NotSupported.
            if (!cert.Certificate.HasPrivateKey)
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.Error);

            try
            {
                // The data is hashed before the private key is touched, and only the hash is
                // passed into the lambda. Every branch below therefore signs a precomputed hash
                // and never the raw data.
                byte[] signedData = cert.Certificate.ExecuteOnPrivateKey<(byte[] Data, string HashAlgorithm, object RsaSignaturePadding), byte[]>(
                    (HashAlgorithmOids.ComputeHash(hashAlgorithm, data), hashAlgorithm, rsaSignaturePadding),
                    (privateKey, parameters) =>
                    {
                        // RSACryptoServiceProvider must be matched before the general RSA case
                        // because it derives from RSA. If the order were swapped, this workaround
                        // would never run.
                        switch (privateKey)
                        {
                            // Due to a bug in the framework RSA extensions when the underlying private key is CryptoAPI
                            // we use the RSACryptoServiceProvider methods instead.
                            // https://github.com/dotnet/corefx/issues/22532
                            // https://support.microsoft.com/en-us/help/4052623/update-for-ecdsa-connections-in-net-framework
                            case RSACryptoServiceProvider cspPrivateKey:
                                {
                                    CspParameters clonedCspParams;
                                    // A throwaway provider is created only to read the default
                                    // provider type and name. The cloned parameters then point at
                                    // the signer's existing key container through that default
                                    // provider.
                                    using (var dummyKey = new RSACryptoServiceProvider())
                                    {
                                        var containerInfo = dummyKey.CspKeyContainerInfo;
                                        // UseExistingKey makes opening the container fail rather
                                        // than create a new key. The machine-store flag is copied
                                        // so that the same store as the original key is searched.
                                        clonedCspParams = new CspParameters(containerInfo.ProviderType, containerInfo.ProviderName, cspPrivateKey.CspKeyContainerInfo.KeyContainerName)
                                        {
                                            KeyNumber = (int)cspPrivateKey.CspKeyContainerInfo.KeyNumber,
                                            Flags = CspProviderFlags.UseExistingKey // use the same key store as the signer's key
                                                | (cspPrivateKey.CspKeyContainerInfo.MachineKeyStore ? CspProviderFlags.UseMachineKeyStore : CspProviderFlags.NoFlags)
                                        };
                                    }

                                    // SignHash takes the hash OID string, so the algorithm name is
                                    // converted again here. The cloned provider is disposed
                                    // immediately after signing.
                                    using (var keyClone = new RSACryptoServiceProvider(clonedCspParams))
                                        return keyClone.SignHash(parameters.Data, HashAlgorithmOids.All.ToValue(parameters.HashAlgorithm));
                                }
                            // Other RSA keys go through RSASignHash, which also receives the
                            // caller's padding object. The CSP branch above ignores that padding.
                            case RSA rsaPrivateKey:
                                return RSASignHash.Instance.SignHash(rsaPrivateKey, parameters.Data, parameters.HashAlgorithm, parameters.RsaSignaturePadding);
                            case DSA dsaPrivateKey:
                                // For DSA, CreateSignature is given the precomputed hash.
                                return dsaPrivateKey.CreateSignature(parameters.Data);
                            case ECDsa ecdsaPrivateKey:
                                return ecdsaPrivateKey.SignHash(parameters.Data);
                            // An unrecognised key type falls through to null, which becomes
                            // NotSupported below.
                            default:
                                return null;
                        }
                    });

                return signedData != null
                    ? new CryptoServiceOperationResult<byte[]>(signedData)
                    : new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
            }
            catch (NotSupportedException)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
            }
        }

        protected override CryptoServiceOperationResult<byte[]> CreateCertificateCore(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding)
        {
            return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
        }

        private static CertificateData GetCertificateDataImpl(X509Certificate2 certificate)
        {
            // Each extension is copied as its OID string, critical flag and raw encoded value.
            X509ExtensionCollection extensions = certificate.Extensions;
            var extensionsData = new CertificateExtension[extensions.Count];
            for (int i = 0; i < extensionsData.Length; i++)
            {
                X509Extension ext = extensions[i];
                extensionsData[i] = new CertificateExtension(ext.Oid.Value, ext.Critical, ext.RawData);
            }

            // Subject and issuer names are kept as raw encoded bytes. SerialNumber is the
            // platform's hexadecimal string, and NotBefore and NotAfter are the platform's
            // local-time DateTime values.
            return new CertificateData(
                new CertificateName(certificate.SubjectName.RawData),
                new CertificateName(certificate.IssuerName.RawData),
                certificate.SerialNumber,
                certificate.NotBefore,
                certificate.NotAfter,
                certificate.PublicKey.Oid,
                extensionsData,
                certificate.RawData);
        }

        private static CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataImpl(CmsSigner signer, Stream content, bool detached)
        {
            // Both are declared outside the try block so that the finally block can dispose
            // whatever has been created, even when a step fails partway.
            DotNetDigitalId signerCertificate = null;
            HashSet<DotNetDigitalId> certificates = null;
            try
            {
                signerCertificate = new DotNetDigitalId(signer.DigitalId);

                // An RSA public key combined with padding whose ToString is "Pss" is rejected
                // before any signing work is done.
                if (signerCertificate.Certificate.PublicKey.Oid.Value == "1.2.840.113549.1.1.1"
                 && signer.RSASignaturePadding?.ToString() == "Pss")
                {
                    // .NET Framework & .NET Core does not yet support RSASA-PSS CMS signature algorithms.
                    return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
                }

                // A null HashAlgorithm defaults to SHA256. A name the OID table does not know
                // returns an error result carrying an InvalidOperationException.
                Oid hashAlgorithmOid = HashAlgorithmOids.All.FromFriendlyName(signer.HashAlgorithm ?? "SHA256");
                if (hashAlgorithmOid == null)
                {
                    return new CryptoServiceOperationResult<byte[]>(
                        new InvalidOperationException(string.Format("Hash algorithm '{0}' is not supported.", signer.HashAlgorithm)));
                }

                // A CSP-backed signer is identified by subject key identifier, while every other
                // signer is identified by issuer and serial number.
                bool useCspSign = signer.DigitalId.Source is CspParameters;
                var cmsSigner = new System.Security.Cryptography.Pkcs.CmsSigner(
                    useCspSign ? SubjectIdentifierType.SubjectKeyIdentifier : SubjectIdentifierType.IssuerAndSerialNumber,
                    signerCertificate.Certificate)
                {
                    IncludeOption = X509IncludeOption.None,
                    DigestAlgorithm = hashAlgorithmOid
                };

                // IncludeOption None stops the library from adding certificates itself, so only
                // the certificates collected here are embedded. The signer's own certificate is
                // added only when the signer is not CSP-backed.
                if (!useCspSign || signer.DigitalIds.Count > 0)
                {
                    certificates = new HashSet<DotNetDigitalId>();
                    if (!useCspSign)
                        certificates.Add(signerCertificate);

                    foreach (IDigitalId digitalId in signer.DigitalIds)
                    {
                        var certificate = new DotNetDigitalId(digitalId);

                        // Duplicates, as judged by DotNetDigitalId equality, are disposed at once,
                        // so every wrapper left in the set is disposed exactly once by the finally
                        // loop.
                        if (!certificates.Add(certificate))
                            certificate.Dispose();
                    }

                    foreach (DotNetDigitalId certificate in certificates)
                        cmsSigner.Certificates.Add(certificate.Certificate);
                }

                // Attributes are converted one to one, keeping the order in which the CmsSigner
                // lists them.
                foreach (CryptoAttributeObject attributeObj in signer.SignedAttributes)
                    cmsSigner.SignedAttributes.Add(ConvertCryptoAttributeObjectBack(attributeObj));

                foreach (CryptoAttributeObject attributeObj in signer.UnsignedAttributes)
                    cmsSigner.UnsignedAttributes.Add(ConvertCryptoAttributeObjectBack(attributeObj));

                // The whole content is turned into a byte array for ContentInfo. When detached is
                // true, Encode leaves the content out of the output.
                var contentInfo = new SignedCms(new ContentInfo(content.GetBufferOrToArray()), detached);
                // Passing false for silent allows the key provider to show UI, such as a PIN
                // prompt, during signing.
                contentInfo.ComputeSignature(cmsSigner, false);
                return new CryptoServiceOperationResult<byte[]>(contentInfo.Encode());
            }
            finally
            {
                signerCertificate?.Dispose();
                if (certificates != null)
                    foreach (DotNetDigitalId cert in certificates)
                        cert.Dispose();
            }
        }

        private static CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureImpl(byte[] cmsSignedDataBytes, Stream content)
        {
            SignedCms signedCms = null;
            try
            {
                // Passing a content stream makes the SignedCms detached, so the signature is
                // checked against that content. Passing null checks it against the content
                // embedded in the encoded data.
                signedCms = new SignedCms(new ContentInfo(content != null ? content.GetBufferOrToArray() : Empty<byte>.Array), content != null);
                signedCms.Decode(cmsSignedDataBytes);
                try
                {
                    // With true, CheckSignature checks signature values only and does not build or
                    // validate certificate chains.
                    signedCms.CheckSignature(true);
                    return new CryptoServiceOperationResult<bool>(true);
                }
                catch (CryptographicException cex) when (cex.Message.Contains("Invalid signature"))
                {
                    // Signature is invalid.
                    return new CryptoServiceOperationResult<bool>(false);
                }
            }
            finally
            {
                // The certificates created while decoding are reset even when an exception
                // escapes.
                if (signedCms != null)
                    foreach (X509Certificate2 cer in signedCms.Certificates)
                        cer.Reset();
            }
        }

        private static CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesImpl(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            SignedCms signedCms = null;
            try
            {
                // The content here is empty and not detached, so after Decode the SignedCms holds
                // whatever content the encoded data embeds.
                signedCms = new SignedCms(new ContentInfo(Empty<byte>.Array), false);
                signedCms.Decode(cmsSignedDataBytes);

                // Only the first SignerInfo receives the attributes. Decoded data with no signers
                // throws at this index.
                var signerInfo = signedCms.SignerInfos[0];
                foreach (CryptoAttributeObject attributeObj in attributes)
                    signerInfo.UnsignedAttributes.Add(ConvertCryptoAttributeObjectBack(attributeObj));

                // The result is a full re-encoding, not the original bytes with attributes spliced
                // in.
                return new CryptoServiceOperationResult<byte[]>(signedCms.Encode());
            }
            finally
            {
                if (signedCms != null)
                    foreach (X509Certificate2 cert in signedCms.Certificates)
                        cert.Reset();
            }
        }

        private static CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataImpl(byte[] cmsSignedDataBytes, bool reencode)
        {
            Dictionary<X509Certificate2, IDigitalId> digitalIds = null;
            try
            {
                // Decode replaces the empty placeholder content with the embedded content. That
                // embedded content is what CmsContentInfo reports below.
                var signedCms = new SignedCms(new ContentInfo(Empty<byte>.Array), false);
                signedCms.Decode(cmsSignedDataBytes);

                IDigitalId[] digitalIdsArr;
                // With no embedded certificates the dictionary stays null, and the signer lookups
                // below only index it when a signer has a certificate.
                if (signedCms.Certificates.Count > 0)
                {
                    digitalIds = new Dictionary<X509Certificate2, IDigitalId>();
                    // Keys use X509Certificate2 equality, so an equal second copy is reset at once
                    // and maps to the DigitalId of the first. Each DigitalId is built from the raw
                    // encoded bytes.
                    foreach (X509Certificate2 cert in signedCms.Certificates)
                        if (!digitalIds.ContainsKey(cert))
                            digitalIds.Add(cert, new DigitalId(cert.RawData));
                        else
                            cert.Reset();

                    // The order of the array follows the dictionary's value enumeration.
                    digitalIdsArr = new IDigitalId[digitalIds.Count];
                    digitalIds.Values.CopyTo(digitalIdsArr, 0);
                }
                else
                    digitalIdsArr = Empty<IDigitalId>.Array;

                // ConvertSignerInfo receives the same dictionary, so a signer's certificate
                // resolves to the same IDigitalId object that appears in the array.
                var signerInfos = new CmsSignerInfo[signedCms.SignerInfos.Count];
                for (int i = 0; i < signerInfos.Length; i++)
                    signerInfos[i] = ConvertSignerInfo(signedCms.SignerInfos[i], digitalIds);

                // With reencode false, the caller's input bytes are returned unchanged instead of
                // the output of Encode.
                return new CryptoServiceOperationResult<CmsSignedData>(new CmsSignedData(
                    signedCms.Version,
                    new CmsContentInfo(signedCms.ContentInfo.ContentType.Value, signedCms.ContentInfo.Content),
                    digitalIdsArr,
                    signerInfos,
                    reencode ? signedCms.Encode() : cmsSignedDataBytes));
            }
            finally
            {
                // Only dictionary keys need resetting here; the duplicates were already reset as
                // they were found.
                if (digitalIds != null)
                    foreach (X509Certificate2 cert in digitalIds.Keys)
                        cert.Reset();
            }
        }

        private static CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateImpl(CspParameters cspParameters)
        {
            // The library's CmsSigner is used only to get the certificate it finds for the given
            // CSP key.
            var signer = new System.Security.Cryptography.Pkcs.CmsSigner(cspParameters);
            return new CryptoServiceOperationResult<X509Certificate2>(signer.Certificate);
        }

        private static CmsSignerInfo ConvertSignerInfo(SignerInfo signerInfo, Dictionary<X509Certificate2, IDigitalId> digitalIds)
        {
            // The signer identifier type is reduced to a flag that is true only for subject key
            // identifier. The signature algorithm and signature value come from the reflected
            // accessors.
            return new CmsSignerInfo(
                signerInfo.Version,
                signerInfo.SignerIdentifier.Type == SubjectIdentifierType.SubjectKeyIdentifier,
                signerInfo.Certificate != null ? digitalIds[signerInfo.Certificate] : null,
                signerInfo.DigestAlgorithm.Value,
                ConvertCryptoAttributeObjectArray(signerInfo.SignedAttributes),
                GetSignerSignatureAlgorithm(signerInfo).Value,
                GetSignerSignature(signerInfo),
                ConvertCryptoAttributeObjectArray(signerInfo.UnsignedAttributes));
        }

        private static CryptoAttributeObject ConvertCryptoAttributeObject(CryptographicAttributeObject attributeObj)
        {
            // Each attribute value is kept as its raw encoded bytes, one array per value.
            var values = new byte[attributeObj.Values.Count][];
            for (int i = 0; i < values.Length; i++)
            {
                values[i] = attributeObj.Values[i].RawData;
            }

            return new CryptoAttributeObject(attributeObj.Oid.Value, values);
        }

        private static CryptographicAttributeObject ConvertCryptoAttributeObjectBack(CryptoAttributeObject attributeObj)
        {
            var oid = attributeObj.Oid;
            var values = new AsnEncodedDataCollection();
            for (int i = 0; i < attributeObj.Values.Count; i++)
            {
                // Each value is wrapped with the attribute's OID, which reverses
                // ConvertCryptoAttributeObject.
                values.Add(new AsnEncodedData(oid, attributeObj.Values[i]));
            }

            return new CryptographicAttributeObject(attributeObj.Oid, values);
        }

        private static CryptoAttributeObject[] ConvertCryptoAttributeObjectArray(CryptographicAttributeObjectCollection attributes)
        {
            // An empty collection returns the shared empty array instead of allocating a new one.
            if (attributes.Count == 0)
                return Empty<CryptoAttributeObject>.Array;

            var result = new CryptoAttributeObject[attributes.Count];
            for (int i = 0; i < result.Length; i++)
            {
                result[i] = ConvertCryptoAttributeObject(attributes[i]);
            }
            return result;
        }

        /// <summary>
        /// This is read by the CMS and CSP Core methods, which return NotAvailable while it is
        /// false.
        /// </summary>
        private static readonly bool isSystemSecurityCryptographyPkcsLoaded = true;

        /// <summary>
        /// These delegates are set once in the static constructor and remain null when the matching
        /// public member is not found on SignerInfo.
        /// </summary>
        private static readonly Func<SignerInfo, Oid> getSignerSignatureAlgorithm;
        private static readonly Func<SignerInfo, byte[]> getSignerSignature;

        /// <summary>
        /// The static field initialisers have already run when this body executes. The lookups only
        /// decide whether the two delegates are set.
        /// </summary>
        static DotNetCryptoService()
        {
            Type signerInfoType = typeof(SignerInfo);

            // The lookup requires a public instance, non-indexed property whose type is exactly
            // Oid.
            PropertyInfo signatureAlgorithmProperty = signerInfoType.GetProperty(
                "SignatureAlgorithm",
                BindingFlags.Public | BindingFlags.Instance,
                null,
                typeof(Oid),
                Type.EmptyTypes,
                null);

            // The getter is bound as an open-instance delegate, so the SignerInfo argument becomes
            // the target instance on each call.
            if (signatureAlgorithmProperty != null)
                getSignerSignatureAlgorithm = (Func<SignerInfo, Oid>)
                    signatureAlgorithmProperty.GetGetMethod().CreateDelegate(typeof(Func<SignerInfo, Oid>));

            // The lookup requires a public instance method with no parameters. The cast below also
            // requires that its return type fits a byte array delegate.
            MethodInfo getSignatureMethod = signerInfoType.GetMethod(
                "GetSignature",
                BindingFlags.Public | BindingFlags.Instance,
                null,
                Type.EmptyTypes,
                null);

            if (getSignatureMethod != null)
                getSignerSignature = (Func<SignerInfo, byte[]>)
                    getSignatureMethod.CreateDelegate(typeof(Func<SignerInfo, byte[]>));
        }

        private static Oid GetSignerSignatureAlgorithm(SignerInfo signerInfo)
        {
            // This is called only on paths that DecodeCmsSignedDataCore has guarded against a null
            // delegate.
            return getSignerSignatureAlgorithm(signerInfo);
        }

        private static byte[] GetSignerSignature(SignerInfo signerInfo)
        {
            return getSignerSignature(signerInfo);
        }
    }
}
