/*
 * Wraps the raw bytes of a signature's CMS signed-data and reports what they hold: format, hash,
 * padding, policy, timestamp token, certificates and revocation data. The bytes are decoded once,
 * on first use, through PdfCryptoService.Default, and the members that inspect the signature read
 * from that cached decode. Signer-specific members go through the single signer info, so content
 * with zero or several signer infos throws there unless the member catches it. Format and GetHash
 * classify content by the same encapsulated content types. SignerCertificate and ValidationInfo
 * share one lazy initializer. Byte arrays handed out are copies, except RawDataUnsafe.
 */
using RalsaLin.Cryptography.Adobe;
using RalsaLin.Cryptography.Cms;
using RalsaLin.Cryptography.Etsi;
using RalsaLin.Cryptography.Tsp;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Security;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Runtime.CompilerServices;

namespace RalsaLin.Pdf.Forms
{
    class PdfSignatureContent
    {
        /// <summary>
        /// Holds the bytes exactly as passed to the constructor, which stores the caller's array
        /// without copying it; GetRawData falls back to them when decoding fails.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly byte[] rawData;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CmsSignedData cmsSignedData;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfCertificate signerCertificate;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSignatureValidationInfo validationInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Defined<PdfSignaturePolicyIdentifier> policyIdentifier;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Defined<PdfTimestampSignatureContent> timestampToken;

        internal PdfSignatureContent(byte[] rawData)
        {
            this.rawData = rawData;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected CmsSignedData CmsSignedData
        {
            // Decoded on first access and cached; if decoding throws, nothing is cached and the
            // next access tries again.
            get { return cmsSignedData ?? (cmsSignedData = PdfCryptoService.Default.DecodeCmsSignedData(rawData, true)); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSignatureFormat Format
        {
            get
            {
                try
                {
                    CmsSignedData cmsSignedData = CmsSignedData;
                    CmsContentInfo encapsulatedContent = cmsSignedData.EncapsulatedContent;
                    // The timestamp-token content type gives RFC3161. Plain data with non-empty
                    // content gives PKCS7_SHA1, because GetHash treats those bytes as the SHA-1
                    // hash itself. Plain data with empty content falls through to the attribute
                    // check below. Any other type is Unknown.
                    switch (encapsulatedContent.ContentType.Value)
                    {
                        case "1.2.840.113549.1.9.16.1.4":
                            return PdfSignatureFormat.RFC3161;

                        case "1.2.840.113549.1.7.1":
                            // Example: a detached signature has empty encapsulated content, so it
                            // skips this return and is classified by its signer attributes below.
                            if (encapsulatedContent.Content.Length > 0)
                                return PdfSignatureFormat.PKCS7_SHA1;
                            break;

                        default:
                            return PdfSignatureFormat.Unknown;
                    }

                    // Single throws unless there is exactly one signer info; the catch turns that,
                    // like any decode failure, into Unknown.
                    CmsSignerInfo signerInfo = cmsSignedData.SignerInfos.Single();
                    // Either of these two signer attributes makes the signature CAdES; with
                    // neither it is plain PKCS7.
                    if (signerInfo.GetAttributeValue("1.2.840.113549.1.9.16.2.12", true) != null || signerInfo.GetAttributeValue("1.2.840.113549.1.9.16.2.47", true) != null)
                        return PdfSignatureFormat.CAdES;

                    return PdfSignatureFormat.PKCS7;
                }
                catch
                {
                    return PdfSignatureFormat.Unknown;
                }
            }
        }

        public PdfCertificate SignerCertificate
        {
            get
            {
                // validationInfo doubles as the initialized flag. signerCertificate may still be
                // null afterwards when the signer info has no DigitalId.
                if (validationInfo == null)
                    InitializeValidationInfo();

                return signerCertificate;
            }
        }

        public PdfSignatureValidationInfo ValidationInfo
        {
            get
            {
                if (validationInfo == null)
                    InitializeValidationInfo();

                return validationInfo;
            }
        }

        public PdfHashAlgorithm HashAlgorithm
        {
            // Unlike Format, nothing is caught, so a decode failure or a signer-info count other
            // than one throws here.
            get { return PdfCryptoService.ToHashAlgorithm(CmsSignedData.SignerInfos.Single().HashAlgorithm.Value); }
        }

        public PdfRSASignaturePadding RSASignaturePadding
        {
            get
            {
                // One identifier gives Pss and a fixed list gives Pkcs1; any other algorithm
                // yields null rather than throwing.
                switch (CmsSignedData.SignerInfos.Single().SignatureAlgorithm.Value)
                {
                    case "1.2.840.113549.1.1.10":
                        return PdfRSASignaturePadding.Pss;

                    case "1.2.840.113549.1.1.1":
                    case "1.2.840.113549.1.1.5":
                    case "1.2.840.113549.1.1.11":
                    case "1.2.840.113549.1.1.12":
                    case "1.2.840.113549.1.1.13":
                    case "1.3.36.3.3.1.2":
                        return PdfRSASignaturePadding.Pkcs1;

                    default:
                        return null;
                }
            }
        }

        public PdfSignaturePolicyIdentifier PolicyIdentifier
        {
            get
            {
                // The lookup runs while the field is not defined. The wrapped policy, or null when
                // the attribute is absent, is then stored and returned.
                if (!policyIdentifier.IsDefined)
                {
                    SignaturePolicyId policyId = CmsSignedData.SignerInfos.Single().GetAttributeValue<SignaturePolicyId>("1.2.840.113549.1.9.16.2.15", true, PdfCryptoService.Default);
                    policyIdentifier = policyId != null ? new PdfSignaturePolicyIdentifier(policyId) : null;
                }

                return policyIdentifier;
            }
        }

        public byte[] Value
        {
            // Cloned so that callers cannot alter the signature bytes held by the cached decode.
            get { return (byte[])CmsSignedData.SignerInfos.Single().Signature.Clone(); }
        }

        public PdfSignatureContent TimestampToken
        {
            get
            {
                if (!timestampToken.IsDefined)
                {
                    // Unlike the other attribute reads here, this one passes false. Null is stored
                    // when the attribute is absent.
                    byte[] timestamp = CmsSignedData.SignerInfos.Single().GetAttributeValue("1.2.840.113549.1.9.16.2.14", false);
                    timestampToken = timestamp != null ? new PdfTimestampSignatureContent(timestamp) : null;
                }

                return timestampToken;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal byte[] EncapsulatedContent
            => CmsSignedData.EncapsulatedContent.Content;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal byte[] RawDataUnsafe => rawData;

        public byte[] GetRawData()
        {
            byte[] newRawData;

            try
            {
                // The re-encoded message of the decoded CMS is preferred. If decoding throws, the
                // original bytes are used, so this method does not throw on undecodable content.
                // Either way the caller gets a copy.
                newRawData = CmsSignedData.EncodedMessage;
            }
            catch
            {
                newRawData = rawData;
            }

            return (byte[])newRawData.Clone();
        }

        public byte[] GetHash(out PdfHashAlgorithm hashAlgorithm)
        {
            try
            {
                CmsSignedData cmsSignedData = CmsSignedData;
                CmsContentInfo encapsulatedContent = cmsSignedData.EncapsulatedContent;
                // Plain data with content: that content is the hash, reported as SHA-1. Timestamp
                // token: the hash and its algorithm come from the TSTInfo message imprint. Other
                // types: no hash, and the algorithm comes from HashAlgorithm.
                switch (encapsulatedContent.ContentType.Value)
                {
                    case "1.2.840.113549.1.7.1":
                        if (encapsulatedContent.Content.Length > 0)
                        {
                            hashAlgorithm = PdfHashAlgorithm.SHA1;
                            return (byte[])encapsulatedContent.Content.Clone();
                        }
                        break;

                    case "1.2.840.113549.1.9.16.1.4": // RFC 3161 timestamp token
                        MessageImprint messageImprint = PdfCryptoService.Default.DecodeTstInfoMessageImprint(encapsulatedContent.Content);
                        hashAlgorithm = PdfCryptoService.ToHashAlgorithm(messageImprint.HashAlgorithm.Value);
                        return (byte[])messageImprint.HashedMessage.Clone();

                    default:
                        // If HashAlgorithm throws here, the catch below reports Unknown and null
                        // instead.
                        hashAlgorithm = HashAlgorithm;
                        return null;
                }

                // Reached only for plain data with empty content. The hash is taken from a signer
                // attribute, and ?.Clone yields null when that attribute is missing.
                CmsSignerInfo signerInfo = cmsSignedData.SignerInfos.Single();
                hashAlgorithm = PdfCryptoService.ToHashAlgorithm(signerInfo.HashAlgorithm.Value);
                return (byte[])signerInfo.GetAttributeValue<byte[]>("1.2.840.113549.1.9.4", true, PdfCryptoService.Default)?.Clone();
            }
            catch
            {
                // Any failure, including a signer-info count other than one, gives Unknown and a
                // null hash.
                hashAlgorithm = PdfHashAlgorithm.Unknown;
                return null;
            }
        }

        public override string ToString()
        {
            return Format.ToString();
        }

        void InitializeValidationInfo()
        {
            CmsSignedData cmsSignedData = CmsSignedData;
            CmsSignerInfo signerInfo = cmsSignedData.SignerInfos.Single();
            // Revocation data is optional; without this attribute, the CRL and OCSP sequences are
            // passed on as null.
            RevocationInfoArchival revocationInfo = signerInfo.GetAttributeValue<RevocationInfoArchival>("1.2.840.113583.1.1.8", true, PdfCryptoService.Default);

            // Every certificate in the signed data is wrapped, in the order of DigitalIds.
            PdfSignatureValidationInfo result = new PdfSignatureValidationInfo(cmsSignedData.DigitalIds.Select(digitalId => new PdfCertificate((byte[])digitalId.Source)), revocationInfo?.CertificateRevocationLists.Select(crl => new PdfCertificateRevocationList(crl)), revocationInfo?.OnlineCertificateStatusProtocolResponses.Select(ocspResponse => new PdfOnlineCertificateStatusProtocolResponse(ocspResponse)));

            // The signer certificate is found by its position in DigitalIds, which relies on
            // result.Certificates keeping that same order.
            if (signerInfo.DigitalId != null)
                signerCertificate = result.Certificates[cmsSignedData.DigitalIds.IndexOf(signerInfo.DigitalId)];

            // Assigned last so that a failure above leaves validationInfo null and the next access
            // retries.
            validationInfo = result;
        }
    }
}
