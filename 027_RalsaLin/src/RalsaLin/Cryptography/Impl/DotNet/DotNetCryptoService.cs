/*
 * Implements the CryptoService operations on top of System.Security.Cryptography.Pkcs and the
 * platform X509, RSA, DSA and ECDsa types. Each outcome is wrapped in a
 * CryptoServiceOperationResult that holds a value, an exception or a status such as NotSupported
 * or NotAvailable. Methods that take an IDigitalId wrap it in a DotNetDigitalId, use its
 * X509Certificate2 and dispose the wrapper before returning, while certificates produced by
 * decoding CMS data are Reset in finally blocks. CMS signing, verification and decoding go through
 * SignedCms, with private helpers converting attributes and signer infos between the platform
 * types and the library's own Cms types. The static constructor binds two SignerInfo members by
 * reflection once, and CMS decoding reports NotSupported when either binding is absent.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Security.Cryptography.Pkcs;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography.Cms;
using RalsaLin.Cryptography.Tsp;
using RalsaLin.Cryptography.X509;
using RalsaLin.Cryptography.X509.Transports;
using RalsaLin.IO;

namespace RalsaLin.Cryptography.Impl.DotNet
{
    internal sealed class DotNetCryptoService : CryptoService
    {
        /// <summary>
        /// DER prefixes keyed by exact hash name; GenerateDigestInfoCore places the caller's hash
        /// directly after the matching prefix. Keys use the default ordinal comparer, so "sha256"
        /// does not match "SHA256".
        /// </summary>
        private static readonly Dictionary<string, byte[]> digestInfoPrefixes = new Dictionary<string, byte[]>
        {
            { "MD5", new byte[] { 0x30, 0x20, 0x30, 0x0C, 0x06, 0x08, 0x2A, 0x86, 0x48, 0x86, 0xF7, 0x0D, 0x02, 0x05, 0x05, 0x00, 0x04, 0x10 } },
            { "SHA1", new byte[] { 0x30, 0x21, 0x30, 0x09, 0x06, 0x05, 0x2B, 0x0E, 0x03, 0x02, 0x1A, 0x05, 0x00, 0x04, 0x14 } },
            { "SHA256", new byte[] { 0x30, 0x31, 0x30, 0x0D, 0x06, 0x09, 0x60, 0x86, 0x48, 0x01, 0x65, 0x03, 0x04, 0x02, 0x01, 0x05, 0x00, 0x04, 0x20 } },
            { "SHA384", new byte[] { 0x30, 0x41, 0x30, 0x0D, 0x06, 0x09, 0x60, 0x86, 0x48, 0x01, 0x65, 0x03, 0x04, 0x02, 0x02, 0x05, 0x00, 0x04, 0x30 } },
            { "SHA512", new byte[] { 0x30, 0x51, 0x30, 0x0D, 0x06, 0x09, 0x60, 0x86, 0x48, 0x01, 0x65, 0x03, 0x04, 0x02, 0x03, 0x05, 0x00, 0x04, 0x40 } }
        };

        /// <summary>
        /// Reported name of the backing library; HelpLink below points at its package page.
        /// </summary>
        public override string Name =>
            "System.Security.Cryptography.Pkcs";

        public override string HelpLink =>
            "https://www.nuget.org/packages/System.Security.Cryptography.Pkcs/";

        /// <summary>
        /// Gate checked by the signing, verification and CSP conversion paths; when false they
        /// return NotAvailable without touching the Pkcs types.
        /// </summary>
        private static readonly bool isSystemSecurityCryptographyPkcsLoaded = true;

        /// <summary>
        /// Bound in the static constructor when SignerInfo exposes a public parameterless
        /// SignatureAlgorithm getter; otherwise it stays null and CMS decoding is refused.
        /// </summary>
        private static readonly Func<SignerInfo, Oid> getSignerSignatureAlgorithm;
        /// <summary>
        /// Bound to a public parameterless SignerInfo.GetSignature method when one exists; null
        /// otherwise, with the same effect on decoding.
        /// </summary>
        private static readonly Func<SignerInfo, byte[]> getSignerSignature;

        /// <summary>
        /// Looks members up by reflection rather than calling them directly, so the class still
        /// loads when SignerInfo lacks them; each delegate is created from the exact getter or
        /// method so later calls cost no reflection.
        /// </summary>
        static DotNetCryptoService()
        {
            var type = typeof(SignerInfo);
            var typeSignatureAlgorithm = type.GetProperty("SignatureAlgorithm", BindingFlags.Public | BindingFlags.Instance, null, typeof(Oid), System.Type.EmptyTypes, null);

            if (typeSignatureAlgorithm != null)
                getSignerSignatureAlgorithm = (Func<SignerInfo, Oid>)Delegate.CreateDelegate(typeof(Func<SignerInfo, Oid>), typeSignatureAlgorithm.GetGetMethod());

            var methodGetSignature = type.GetMethod("GetSignature", BindingFlags.Public | BindingFlags.Instance, null, System.Type.EmptyTypes, null);

            if (methodGetSignature != null)
                getSignerSignature = (Func<SignerInfo, byte[]>)Delegate.CreateDelegate(typeof(Func<SignerInfo, byte[]>), methodGetSignature);
        }

        /// <summary>
        /// Reports whether the certificate carries a private key together with its parsed data; the
        /// wrapper is disposed once both values are read.
        /// </summary>
        protected override CryptoServiceOperationResult<DigitalIdData> GetDigitalIdDataCore(IDigitalId digitalId)
        {
            using (var dotNetDigitalId = new DotNetDigitalId(digitalId))
                return new CryptoServiceOperationResult<DigitalIdData>(new DigitalIdData(dotNetDigitalId.Certificate.HasPrivateKey, GetCertificateDataImpl(dotNetDigitalId.Certificate)));
        }

        protected override CryptoServiceOperationResult<CertificateData> GetCertificateDataCore(IDigitalId digitalId)
        {
            using (var dotNetDigitalId = new DotNetDigitalId(digitalId))
                return new CryptoServiceOperationResult<CertificateData>(GetCertificateDataImpl(dotNetDigitalId.Certificate));
        }

        /// <summary>
        /// Import accepts any container X509Certificate2Collection understands; results keep the
        /// collection's order and an empty import yields an empty array.
        /// </summary>
        protected override CryptoServiceOperationResult<CertificateData[]> GetCertificatesDataCore(byte[] rawData)
        {
            var collection = new X509Certificate2Collection();
            collection.Import(rawData);

            var certificatesData = new CertificateData[collection.Count];

            for (int i = 0; i < certificatesData.Length; i++)
            {
                var cert = collection[i];
                certificatesData[i] = GetCertificateDataImpl(cert);
                // Releases each certificate right after its data is copied out, since
                // CertificateData holds the raw bytes rather than the certificate object.
                cert.Reset();
            }

            return new CryptoServiceOperationResult<CertificateData[]>(certificatesData);
        }

        /// <summary>
        /// CRL parsing, and OCSP response parsing below, are not offered by this service.
        /// </summary>
        protected override CryptoServiceOperationResult<CertificateRevocationListData> GetCertificateRevocationListDataCore(byte[] rawData) => new CryptoServiceOperationResult<CertificateRevocationListData>(CryptoServiceOperationStatus.NotSupported);

        protected override CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData> GetOnlineCertificateStatusProtocolResponseDataCore(byte[] rawData) => new CryptoServiceOperationResult<OnlineCertificateStatusProtocolResponseData>(CryptoServiceOperationStatus.NotSupported);

        /// <summary>
        /// ExecuteOnPublicKey hands the lambda the certificate's public key; a null key becomes a
        /// null size, which is reported as NotSupported rather than as zero.
        /// </summary>
        protected override CryptoServiceOperationResult<int> GetPublicKeySizeCore(IDigitalId digitalId)
        {
            using (var dotNetDigitalId = new DotNetDigitalId(digitalId))
            {
                var result = dotNetDigitalId.Certificate.ExecuteOnPublicKey<object, int?>(null, (publicKey, _) => publicKey == null ? (int?)null : publicKey.KeySize);
                return result.HasValue ? new CryptoServiceOperationResult<int>(result.Value) : new CryptoServiceOperationResult<int>(CryptoServiceOperationStatus.NotSupported);
            }
        }

        /// <summary>
        /// ESS signing-certificate generation reports NotAvailable rather than NotSupported.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GenerateEssSigningCertificateV2Core(CertificateData certificateData, string hashAlgorithm, bool includeIssuerAndSerial) => new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable);

        /// <summary>
        /// Signers whose private key is held outside the certificate are refused up front, since
        /// SignedCms needs a usable key on the certificate.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataCore(Cms.CmsSigner signer, Stream content, bool detached)
        {
            if (signer.DigitalId.HasExternalPrivateKey)
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

            return !isSystemSecurityCryptographyPkcsLoaded ? new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotAvailable) : GenerateCmsSignedDataImpl(signer, content, detached);
        }

        /// <summary>
        /// Builds a platform CmsSigner from the library signer, copies extra certificates and
        /// attributes onto it, signs the whole content with SignedCms and returns the encoded
        /// bytes. Every DotNetDigitalId created here is released in the finally block, including on
        /// early returns.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> GenerateCmsSignedDataImpl(Cms.CmsSigner signer, Stream content, bool detached)
        {
            DotNetDigitalId dotNetDigitalId = null;
            HashSet<DotNetDigitalId> digitalIds = null;

            try
            {
                dotNetDigitalId = new DotNetDigitalId(signer.DigitalId);

                // An RSA public key combined with a padding whose text is "Pss" is refused, as
                // this path has no way to request PSS from the platform signer.
                if (dotNetDigitalId.Certificate.PublicKey.Oid.Value == "1.2.840.113549.1.1.1" && signer.RSASignaturePadding?.ToString() == "Pss")
                    return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

                // A null hash name defaults to SHA256; an unknown name yields null and the error
                // result below, naming the original (possibly null) value.
                var friendlyNameToOid = HashAlgorithmOids.All.FromFriendlyName(signer.HashAlgorithm ?? "SHA256");

                if (friendlyNameToOid == null)
                    return new CryptoServiceOperationResult<byte[]>(new InvalidOperationException($"Hash algorithm '{signer.HashAlgorithm}' is not supported."));

                // Keys identified by CspParameters are referenced by subject key identifier, all
                // others by issuer and serial number.
                bool certificateDataIsCspParameters = signer.DigitalId.Source is CspParameters;
                // IncludeOption None stops SignedCms adding any chain on its own, so the embedded
                // certificate set is exactly the one assembled below.
                var cmsSigner = new System.Security.Cryptography.Pkcs.CmsSigner(certificateDataIsCspParameters ? SubjectIdentifierType.SubjectKeyIdentifier : SubjectIdentifierType.IssuerAndSerialNumber, dotNetDigitalId.Certificate)
                {
                    IncludeOption = X509IncludeOption.None,
                    DigestAlgorithm = friendlyNameToOid
                };

                // The set is built when there is either a signer certificate to embed or extra
                // certificates to add; a CSP-sourced signer with no extras embeds no certificates
                // at all.
                if (!certificateDataIsCspParameters || signer.DigitalIds.Count > 0)
                {
                    digitalIds = new HashSet<DotNetDigitalId>();

                    // The CSP-sourced signer's own certificate is left out of the embedded set;
                    // other signers' certificates always go in first.
                    if (!certificateDataIsCspParameters)
                        digitalIds.Add(dotNetDigitalId);

                    foreach (var id in signer.DigitalIds)
                    {
                        var dotNetId = new DotNetDigitalId(id);

                        // Add returns false for a duplicate under DotNetDigitalId's equality, and
                        // the unused wrapper is disposed at once since the finally loop only sees
                        // set members.
                        if (!digitalIds.Add(dotNetId))
                            dotNetId.Dispose();
                    }

                    foreach (var id in digitalIds)
                        cmsSigner.Certificates.Add(id.Certificate);
                }

                // Each library attribute is rebuilt as a CryptographicAttributeObject whose values
                // are tagged with the attribute's OID.
                foreach (var attr in signer.SignedAttributes)
                    cmsSigner.SignedAttributes.Add(ConvertCryptoAttributeObjectBack(attr));

                foreach (var attr in signer.UnsignedAttributes)
                    cmsSigner.UnsignedAttributes.Add(ConvertCryptoAttributeObjectBack(attr));

                // The entire stream is read into memory; with detached true the content is signed
                // but left out of the encoded output.
                var signedCms = new SignedCms(new ContentInfo(content.GetBufferOrToArray()), detached);
                // silent is false, so the platform is allowed to show a prompt, for example for
                // key access, while signing.
                signedCms.ComputeSignature(cmsSigner, false);

                return new CryptoServiceOperationResult<byte[]>(signedCms.Encode());
            }
            finally
            {
                // Runs on every exit path, including the early NotSupported and unknown-hash
                // returns, so the signer wrapper is always released.
                dotNetDigitalId?.Dispose();

                if (digitalIds != null)
                {
                    foreach (var id in digitalIds)
                        id.Dispose();
                }
            }
        }

        /// <summary>
        /// Returns true when verification passes, false for an invalid signature and NotAvailable
        /// when the Pkcs gate is off.
        /// </summary>
        protected override CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureCore(byte[] cmsSignedDataBytes, Stream content) =>
            !isSystemSecurityCryptographyPkcsLoaded ? new CryptoServiceOperationResult<bool>(CryptoServiceOperationStatus.NotAvailable) : VerifyFirstCmsSignerInfoSignatureImpl(cmsSignedDataBytes, content);

        /// <summary>
        /// A null content stream means the signature is expected to embed its content; a non-null
        /// stream is treated as detached content to verify against.
        /// </summary>
        private static CryptoServiceOperationResult<bool> VerifyFirstCmsSignerInfoSignatureImpl(byte[] cmsSignedDataBytes, Stream content)
        {
            SignedCms signedCms = null;

            try
            {
                // The detached flag mirrors whether content was supplied, so Decode treats
                // embedded content as the payload only when no stream was given.
                signedCms = new SignedCms(new ContentInfo(content != null ? content.GetBufferOrToArray() : Empty<byte>.Array), content != null);
                signedCms.Decode(cmsSignedDataBytes);

                try
                {
                    // verifySignatureOnly is true, so signer signatures are checked without
                    // building or validating certificate chains.
                    signedCms.CheckSignature(true);
                    return new CryptoServiceOperationResult<bool>(true);
                }
                catch (CryptographicException ex) when (ex.Message.Contains("Invalid signature"))
                {
                    // Only exceptions whose message contains "Invalid signature" map to false; any
                    // other CryptographicException propagates to the caller.
                    return new CryptoServiceOperationResult<bool>(false);
                }
            }
            finally
            {
                // Decode creates certificate objects for the embedded set; they are Reset here
                // whether or not verification succeeded.
                if (signedCms != null)
                {
                    foreach (var c in signedCms.Certificates)
                        c.Reset();
                }
            }
        }

        /// <summary>
        /// Adding unsigned attributes to existing CMS data reports NotSupported; the helper below
        /// is not reached from here.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesCore(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes) => new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

        /// <summary>
        /// Decodes the CMS data, appends the attributes to the first signer's unsigned set and
        /// re-encodes; SignerInfos[0] throws when the data has no signers.
        /// </summary>
        private static CryptoServiceOperationResult<byte[]> AddFirstCmsSignerInfoUnsignedAttributesImpl(byte[] cmsSignedDataBytes, ICollection<CryptoAttributeObject> attributes)
        {
            SignedCms signedCms = null;

            try
            {
                signedCms = new SignedCms(new ContentInfo(Empty<byte>.Array), false);
                signedCms.Decode(cmsSignedDataBytes);

                var signerInfo = signedCms.SignerInfos[0];

                foreach (var attr in attributes)
                    signerInfo.UnsignedAttributes.Add(ConvertCryptoAttributeObjectBack(attr));

                return new CryptoServiceOperationResult<byte[]>(signedCms.Encode());
            }
            finally
            {
                if (signedCms != null)
                {
                    foreach (var c in signedCms.Certificates)
                        c.Reset();
                }
            }
        }

        /// <summary>
        /// Decoding needs both reflected SignerInfo members; if either is missing the whole
        /// operation reports NotSupported.
        /// </summary>
        protected override CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataCore(byte[] cmsSignedDataBytes, bool reencode)
        {
            if (getSignerSignatureAlgorithm == null || getSignerSignature == null)
                return new CryptoServiceOperationResult<CmsSignedData>(CryptoServiceOperationStatus.NotSupported);

            return DecodeCmsSignedDataImpl(cmsSignedDataBytes, reencode);
        }

        /// <summary>
        /// Converts decoded SignedCms data into CmsSignedData, mapping each embedded certificate to
        /// one IDigitalId that is shared by the certificate list and every signer info referring to
        /// it.
        /// </summary>
        private static CryptoServiceOperationResult<CmsSignedData> DecodeCmsSignedDataImpl(byte[] cmsSignedDataBytes, bool reencode)
        {
            Dictionary<X509Certificate2, IDigitalId> digitalIds = null;

            try
            {
                // The empty ContentInfo is only a placeholder; Decode replaces it with whatever
                // content the encoded data carries.
                var signedCms = new SignedCms(new ContentInfo(Empty<byte>.Array), false);
                signedCms.Decode(cmsSignedDataBytes);

                IDigitalId[] certificates;

                // With no embedded certificates the dictionary stays null; signers then have no
                // certificate to look up.
                if (signedCms.Certificates.Count > 0)
                {
                    digitalIds = new Dictionary<X509Certificate2, IDigitalId>();
                    foreach (var cert in signedCms.Certificates)
                    {
                        // Duplicates are judged by X509Certificate2 equality, not reference; a
                        // repeated certificate is Reset at once and the first instance's
                        // IDigitalId is kept. DigitalId is built from RawData, so it keeps no link
                        // to the certificate object.
                        if (!digitalIds.ContainsKey(cert))
                            digitalIds.Add(cert, new DigitalId(cert.RawData));
                        else
                            cert.Reset();
                    }

                    certificates = new IDigitalId[digitalIds.Count];
                    digitalIds.Values.CopyTo(certificates, 0);
                }
                else
                {
                    certificates = Empty<IDigitalId>.Array;
                }

                // Signer infos keep the decoded order, and each signer's certificate is found in
                // the dictionary built above.
                var signerInfos = new CmsSignerInfo[signedCms.SignerInfos.Count];

                for (int i = 0; i < signerInfos.Length; i++)
                    signerInfos[i] = ConvertSignerInfo(signedCms.SignerInfos[i], digitalIds);

                // reencode picks between a fresh Encode of the decoded data and the caller's
                // original bytes as the stored encoding.
                return new CryptoServiceOperationResult<CmsSignedData>(
                    new CmsSignedData(signedCms.Version, new CmsContentInfo(signedCms.ContentInfo.ContentType.Value, signedCms.ContentInfo.Content), certificates, signerInfos, reencode ? signedCms.Encode() : cmsSignedDataBytes));
            }
            finally
            {
                // Only dictionary keys are Reset; duplicates were already Reset in the loop, and
                // the IDigitalId values hold copied bytes, so they stay usable.
                if (digitalIds != null)
                {
                    foreach (var cert in digitalIds.Keys)
                        cert.Reset();
                }
            }
        }

        /// <summary>
        /// Obtains the certificate the platform CmsSigner associates with the given key container,
        /// gated like the other Pkcs operations.
        /// </summary>
        protected override CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateCore(CspParameters cspParameters) => !isSystemSecurityCryptographyPkcsLoaded ? new CryptoServiceOperationResult<X509Certificate2>(CryptoServiceOperationStatus.NotAvailable) : ConvertCspParametersToCertificateImpl(cspParameters);

        private static CryptoServiceOperationResult<X509Certificate2> ConvertCspParametersToCertificateImpl(CspParameters cspParameters) => new CryptoServiceOperationResult<X509Certificate2>(new System.Security.Cryptography.Pkcs.CmsSigner(cspParameters).Certificate);

        /// <summary>
        /// The certificate lookup relies on equality with the keys of the decoding dictionary, so
        /// the signer info refers to the same IDigitalId object found in the certificate list. The
        /// signature algorithm and signature bytes come through the reflected delegates.
        /// </summary>
        private static CmsSignerInfo ConvertSignerInfo(SignerInfo signerInfo, Dictionary<X509Certificate2, IDigitalId> digitalIds) =>
            new CmsSignerInfo(signerInfo.Version, signerInfo.SignerIdentifier.Type == SubjectIdentifierType.SubjectKeyIdentifier, signerInfo.Certificate != null ? digitalIds[signerInfo.Certificate] : null,
                              signerInfo.DigestAlgorithm.Value, ConvertCryptoAttributeObjectArray(signerInfo.SignedAttributes), GetSignerSignatureAlgorithm(signerInfo).Value,
                              GetSignerSignature(signerInfo), ConvertCryptoAttributeObjectArray(signerInfo.UnsignedAttributes));

        /// <summary>
        /// Each attribute value is reduced to its raw encoded bytes; the attribute OID is kept
        /// once, on the result.
        /// </summary>
        private static CryptoAttributeObject ConvertCryptoAttributeObject(CryptographicAttributeObject attributeObj)
        {
            var values = new byte[attributeObj.Values.Count][];

            for (int i = 0; i < values.Length; i++)
                values[i] = attributeObj.Values[i].RawData;

            return new CryptoAttributeObject(attributeObj.Oid.Value, values);
        }

        /// <summary>
        /// Reverse of the conversion above: every raw value is wrapped in AsnEncodedData under the
        /// attribute's OID, keeping value order.
        /// </summary>
        private static CryptographicAttributeObject ConvertCryptoAttributeObjectBack(CryptoAttributeObject attributeObj)
        {
            var oid = attributeObj.Oid;
            var values = new AsnEncodedDataCollection();

            for (int i = 0; i < attributeObj.Values.Count; i++)
                values.Add(new AsnEncodedData(oid, attributeObj.Values[i]));

            return new CryptographicAttributeObject(attributeObj.Oid, values);
        }

        /// <summary>
        /// Returns the shared empty array for an empty collection instead of allocating.
        /// </summary>
        private static CryptoAttributeObject[] ConvertCryptoAttributeObjectArray(CryptographicAttributeObjectCollection attributes)
        {
            if (attributes.Count == 0)
                return Empty<CryptoAttributeObject>.Array;

            var convertedAttributes = new CryptoAttributeObject[attributes.Count];

            for (int i = 0; i < convertedAttributes.Length; i++)
                convertedAttributes[i] = ConvertCryptoAttributeObject(attributes[i]);

            return convertedAttributes;
        }

        /// <summary>
        /// Calls the delegate bound in the static constructor; the public entry point checks it for
        /// null first.
        /// </summary>
        private static Oid GetSignerSignatureAlgorithm(SignerInfo signerInfo)
        {
            return getSignerSignatureAlgorithm(signerInfo);
        }

        private static byte[] GetSignerSignature(SignerInfo signerInfo)
        {
            return getSignerSignature(signerInfo);
        }

        /// <summary>
        /// Copies the subject, issuer, serial, validity, key algorithm, extensions (OID, critical
        /// flag, raw bytes) and raw encoding into plain data, so the result outlives the
        /// certificate object.
        /// </summary>
        private static CertificateData GetCertificateDataImpl(X509Certificate2 certificate)
        {
            var extensions = certificate.Extensions;
            var exts = new CertificateExtension[extensions.Count];

            for (int i = 0; i < exts.Length; i++)
            {
                var ext = extensions[i];
                exts[i] = new CertificateExtension(ext.Oid.Value, ext.Critical, ext.RawData);
            }

            return new CertificateData(new CertificateName(certificate.SubjectName.RawData), new CertificateName(certificate.IssuerName.RawData), certificate.SerialNumber, certificate.NotBefore, certificate.NotAfter, certificate.PublicKey.Oid, exts, certificate.RawData);
        }

        /// <summary>
        /// Timestamping, OCSP requests and TSTInfo decoding are not offered by this service.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GetTimeStampTokenCore(ITimeStampClient timeStampClient, byte[] data, string hashAlgorithm, string requestedPolicyOid, byte[] nonce, bool requestSignerCertificates, X509ExtensionCollection extensions) => new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

        protected override CryptoServiceOperationResult<byte[]> GetOnlineCertificateStatusProtocolResponseCore(IOnlineCertificateStatusProtocolClient onlineCertificateStatusProtocolClient, string url, IDigitalId certificate, IDigitalId issuer, string certIdHashAgorithm) => new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

        protected override CryptoServiceOperationResult<MessageImprint> DecodeTstInfoMessageImprintCore(byte[] tstInfoDataBytes) => new CryptoServiceOperationResult<MessageImprint>(CryptoServiceOperationStatus.NotSupported);

        /// <summary>
        /// Maps the private key type and hash to an XML signature algorithm URI; a combination with
        /// no mapping, or a key access that throws NotSupportedException, yields NotSupported.
        /// </summary>
        protected override CryptoServiceOperationResult<string> GetSignatureAlgorithmIdentifierCore(IDigitalId digitalId, string hashAlgorithm)
        {
            var dotNetDigitalId = new DotNetDigitalId(digitalId);

            try
            {
                // The hash name is converted to its OID once and passed to the lambda, which
                // switches on the concrete key type and then on that OID.
                var result = dotNetDigitalId.Certificate.ExecuteOnPrivateKey(HashAlgorithmOids.All.ToValue(hashAlgorithm), (privateKey, hashOid) =>
                {
                    switch (privateKey)
                    {
                        // RSA maps three hashes, DSA two and ECDsa three; any other hash or key
                        // type returns null.
                        case RSA _:
                            switch (hashOid)
                            {
                                case "1.3.14.3.2.26":
                                    return "http://www.w3.org/2000/09/xmldsig#rsa-sha1";
                                case "2.16.840.1.101.3.4.2.1":
                                    return "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256";
                                case "2.16.840.1.101.3.4.2.3":
                                    return "http://www.w3.org/2001/04/xmldsig-more#rsa-sha512";
                                default:
                                    return null;
                            }
                        case DSA _:
                            switch (hashOid)
                            {
                                case "1.3.14.3.2.26":
                                    return "http://www.w3.org/2000/09/xmldsig#dsa-sha1";
                                case "2.16.840.1.101.3.4.2.1":
                                    return "http://www.w3.org/2009/xmldsig11#dsa-sha256";
                                default:
                                    return null;
                            }
                        case ECDsa _:
                            switch (hashOid)
                            {
                                case "1.3.14.3.2.26":
                                    return "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha1";
                                case "2.16.840.1.101.3.4.2.1":
                                    return "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha256";
                                case "2.16.840.1.101.3.4.2.3":
                                    return "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha512";
                                default:
                                    return null;
                            }
                        default:
                            return null;
                    }
                });

                // A null from the lambda means no URI matched, and it is reported as NotSupported
                // rather than as an error.
                return result != null ? new CryptoServiceOperationResult<string>(result) : new CryptoServiceOperationResult<string>(CryptoServiceOperationStatus.NotSupported);
            }
            catch (NotSupportedException)
            {
                return new CryptoServiceOperationResult<string>(CryptoServiceOperationStatus.NotSupported);
            }
            finally
            {
                dotNetDigitalId.Dispose();
            }
        }

        /// <summary>
        /// Hashes the data, then signs the hash with whichever private key type the certificate
        /// yields. A certificate without a private key gives Error, an unhandled key type gives
        /// NotSupported.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> SignCore(byte[] data, IDigitalId digitalId, string hashAlgorithm, object rsaSignaturePadding)
        {
            var dotNetDigitalId = new DotNetDigitalId(digitalId);

            // Checked before any hashing; the wrapper is disposed here because this early return
            // lies outside the try/finally.
            if (!dotNetDigitalId.Certificate.HasPrivateKey)
            {
                dotNetDigitalId.Dispose();
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.Error);
            }

            try
            {
                // The hash is computed once and passed to the lambda with the hash name and
                // padding, so the key callback does no hashing of its own.
                var parameters = Tuple.Create(HashAlgorithmOids.ComputeHash(hashAlgorithm, data), hashAlgorithm, rsaSignaturePadding);

                var result = dotNetDigitalId.Certificate.ExecuteOnPrivateKey(parameters, (privateKey, p) =>
                {
                    switch (privateKey)
                    {
                        // This case must stay ahead of the RSA case, because
                        // RSACryptoServiceProvider derives from RSA and would otherwise be matched
                        // there.
                        case RSACryptoServiceProvider rsacsp:
                            CspParameters cspParameters;

                            using (var defaultProvider = new RSACryptoServiceProvider())
                            {
                                var constructorParameters = defaultProvider.CspKeyContainerInfo;

                                // This reopens the same key container by name under the default
                                // provider's type and name, in the same key store as the signer's
                                // key. UseExistingKey makes the open fail instead of creating a new
                                // key.
                                cspParameters = new CspParameters(constructorParameters.ProviderType, constructorParameters.ProviderName, rsacsp.CspKeyContainerInfo.KeyContainerName)
                                {
                                    KeyNumber = (int)rsacsp.CspKeyContainerInfo.KeyNumber,
                                    Flags = CspProviderFlags.UseExistingKey
                                        | (rsacsp.CspKeyContainerInfo.MachineKeyStore ? CspProviderFlags.UseMachineKeyStore : CspProviderFlags.NoFlags)
                                };
                            }

                            // The reopened provider signs the precomputed hash, naming the hash by
                            // its OID, and is disposed right after signing.
                            using (var rsacspMediator = new RSACryptoServiceProvider(cspParameters))
                                return rsacspMediator.SignHash(p.Item1, HashAlgorithmOids.All.ToValue(p.Item2));

                        // Other RSA keys go through the RSASignHash helper, which receives the
                        // hash name and the caller's padding object.
                        case RSA rsa:
                            return RSASignHash.Instance.SignHash(rsa, p.Item1, p.Item2, p.Item3);
                        // DSA and ECDsa sign the precomputed hash directly; the hash name and
                        // padding are not used for them.
                        case DSA dsa:
                            return dsa.CreateSignature(p.Item1);
                        case ECDsa ecdsa:
                            return ecdsa.SignHash(p.Item1);
                        default:
                            return null;
                    }
                });

                return result != null ? new CryptoServiceOperationResult<byte[]>(result) : new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
            }
            catch (NotSupportedException)
            {
                return new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
            }
            finally
            {
                dotNetDigitalId.Dispose();
            }
        }

        /// <summary>
        /// Certificate creation is not offered by this service.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> CreateCertificateCore(string subjectName, PublicKey subjectPublicKey, IDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter, byte[] serialNumber, X509ExtensionCollection extensions, string hashAlgorithm, object rsaSignaturePadding) => new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

        /// <summary>
        /// Builds a DigestInfo by concatenation; the hash length is not checked against the
        /// algorithm. Example: a 32-byte SHA256 hash after the 19-byte prefix gives a 51-byte
        /// result.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> GenerateDigestInfoCore(string hashAlgorithm, byte[] hash)
        {
            if (digestInfoPrefixes.TryGetValue(hashAlgorithm, out var prefix))
            {
                var digestInfo = new byte[prefix.Length + hash.Length];
                Buffer.BlockCopy(prefix, 0, digestInfo, 0, prefix.Length);
                Buffer.BlockCopy(hash, 0, digestInfo, prefix.Length, hash.Length);
                return new CryptoServiceOperationResult<byte[]>(digestInfo);
            }

            // An unknown or differently cased name is returned as a NotSupportedException result,
            // not thrown.
            return new CryptoServiceOperationResult<byte[]>(new NotSupportedException($"Hash algorithm '{hashAlgorithm}' not supported."));
        }

        /// <summary>
        /// DSA signature format conversion and generic ASN encoding and decoding are not offered by
        /// this service.
        /// </summary>
        protected override CryptoServiceOperationResult<byte[]> ConvertDSASignatureFormatCore(byte[] signature, byte[] n, DSASignatureFormat dstFormat) => new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);

        protected override CryptoServiceOperationResult<object> DecodeAsnCore(byte[] encodedData, Type decodedType) => new CryptoServiceOperationResult<object>(CryptoServiceOperationStatus.NotSupported);

        protected override CryptoServiceOperationResult<byte[]> EncodeAsnCore(object value, bool isDer) => new CryptoServiceOperationResult<byte[]>(CryptoServiceOperationStatus.NotSupported);
    }
}
