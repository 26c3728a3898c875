/*
 * Wraps the bytes of a PDF signature's contents and decodes them as CMS signed data on first use,
 * answering every question about the signature from that one cached object. Members that read
 * signer data all go through the cached CmsSignedData and its signer info taken with Single, so
 * content with zero or several signers makes them throw. Format and GetHash catch all failures and
 * report Unknown instead. The validation info, signer certificate, policy identifier and timestamp
 * token are each computed on first read and kept in their fields.
 */
using System;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.Adobe;
using RalsaLin.Office.Cryptography.Cms;
using RalsaLin.Office.Cryptography.Etsi;
using RalsaLin.Office.Cryptography.Tsp;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms {
    class PdfSignatureContent {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Byte[] rawData;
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

        internal PdfSignatureContent(Byte[] rawData) {
            this.rawData = rawData;
        }

        /// <summary>
        /// Decoded on first access and cached. If decoding throws, nothing is stored, so each later
        /// access tries to decode again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected CmsSignedData CmsSignedData => this.cmsSignedData ?? (this.cmsSignedData =
            PdfCryptoService.Default.DecodeCmsSignedData(this.rawData, true));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSignatureFormat Format {
            get {
                try {
                    CmsSignedData cmsSignedData = this.CmsSignedData;
                    CmsContentInfo cmsContentInfo = cmsSignedData.EncapsulatedContent;

                    // The content type alone settles the timestamp case and non-empty data. An
                    // empty data content breaks out of the switch to check the signer's
                    // attributes, and any other type is Unknown.
                    switch (cmsContentInfo.ContentType.Value) {
                        case "1.2.840.113549.1.9.16.1.4"
                        :
                            return PdfSignatureFormat.RFC3161;
                        case "1.2.840.113549.1.7.1"
                        :
                            if (cmsContentInfo.Content.Length == 0) {
                                // Empty encapsulated data leaves the choice between CAdES and
                                // PKCS7 to the signer attributes read below.
                                break;
                            }
                            return PdfSignatureFormat.PKCS7_SHA1;
                        default
                        :
                            return PdfSignatureFormat.Unknown;
                    }

                    // Single throws unless there is exactly one signer info; the catch below turns
                    // that into Unknown.
                    CmsSignerInfo signerInfo = cmsSignedData.SignerInfos.Single();

                    // The presence of either attribute is enough to report CAdES; with neither,
                    // the signature counts as plain PKCS7.
                    return signerInfo.GetAttributeValue("1.2.840.113549.1.9.16.2.12", true) != null ||
                           signerInfo.GetAttributeValue("1.2.840.113549.1.9.16.2.47", true) != null
                        ? PdfSignatureFormat.CAdES
                        : PdfSignatureFormat.PKCS7;
                }
                catch {
                    return PdfSignatureFormat.Unknown;
                }
            }
        }

        public PdfCertificate SignerCertificate {
            get {
                // validationInfo is the initialization flag, because signerCertificate may stay
                // null after initialization when the signer info has no DigitalId.
                if (this.validationInfo == null) {
                    this.InitializeValidationInfo();
                }

                return this.signerCertificate;
            }
        }

        public PdfSignatureValidationInfo ValidationInfo {
            get {
                if (this.validationInfo == null) {
                    this.InitializeValidationInfo();
                }

                return this.validationInfo;
            }
        }

        public PdfHashAlgorithm HashAlgorithm => PdfCryptoService.ToHashAlgorithm(
            this.CmsSignedData.SignerInfos.Single().HashAlgorithm.Value);

        public PdfRSASignaturePadding RSASignaturePadding {
            get {
                // Maps the signer's signature algorithm identifier to a padding: one identifier
                // means PSS, a fixed group means PKCS #1, and any other yields null.
                switch (this.CmsSignedData.SignerInfos.Single().SignatureAlgorithm.Value) {
                    case "1.2.840.113549.1.1.10"
                    :
                        return PdfRSASignaturePadding.Pss;
                    case "1.2.840.113549.1.1.1"
                    :
                    case "1.2.840.113549.1.1.5"
                    :
                    case "1.2.840.113549.1.1.11"
                    :
                    case "1.2.840.113549.1.1.12"
                    :
                    case "1.2.840.113549.1.1.13"
                    :
                    case "1.3.36.3.3.1.2"
                    :
                        return PdfRSASignaturePadding.Pkcs1;
                    default
                    :
                        return null;
                }
            }
        }

        public PdfSignaturePolicyIdentifier PolicyIdentifier {
            get {
                if (!this.policyIdentifier.IsDefined) {
                    SignaturePolicyId signaturePolicyId = this.CmsSignedData.SignerInfos.Single().
                        GetAttributeValue<SignaturePolicyId>("1.2.840.113549.1.9.16.2.15", true, PdfCryptoService.Default);

                    this.policyIdentifier = signaturePolicyId != null
                        ? new PdfSignaturePolicyIdentifier(signaturePolicyId)
                        : null;
                }

                return this.policyIdentifier;
            }
        }

        /// <summary>
        /// Returns a copy, so callers cannot change the decoded signer info's signature bytes.
        /// </summary>
        public Byte[] Value => (Byte[])this.CmsSignedData.SignerInfos.Single().Signature.Clone();

        public PdfSignatureContent TimestampToken {
            get {
                if (!this.timestampToken.IsDefined) {
                    // A found attribute is wrapped as timestamp content of its own, which decodes
                    // lazily like this one.
                    Byte[] timestampToken = this.CmsSignedData.SignerInfos.Single().
                        GetAttributeValue("1.2.840.113549.1.9.16.2.14", false);

                    this.timestampToken = timestampToken != null
                        ? new PdfTimestampSignatureContent(timestampToken)
                        : null;
                }

                // The cast back to the derived type keeps the cached value's type; the property
                // exposes it as the base type.
                return (PdfTimestampSignatureContent)this.timestampToken;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Byte[] EncapsulatedContent => this.CmsSignedData.EncapsulatedContent.Content;

        /// <summary>
        /// Hands out the constructor's array itself with no copy, so internal callers share it and
        /// must not modify it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Byte[] RawDataUnsafe => this.rawData;

        public Byte[] GetRawData() {
            Byte[] rawData;

            try {
                // Prefers the encoded message from the decoded data; if decoding throws, the raw
                // constructor bytes are returned instead, still as a copy.
                rawData = this.CmsSignedData.EncodedMessage;
            }
            catch {
                rawData = this.rawData;
            }

            return (Byte[])rawData.Clone();
        }

        public Byte[] GetHash(out PdfHashAlgorithm hashAlgorithm) {
            try {
                CmsSignedData cmsSignedData = this.CmsSignedData;
                CmsContentInfo cmsContentInfo = cmsSignedData.EncapsulatedContent;
                CmsSignerInfo signerInfo;

                // Picks where the hash lives from the content type: inside the data, in a signed
                // attribute, or in a timestamp's message imprint.
                switch (cmsContentInfo.ContentType.Value) {
                    case "1.2.840.113549.1.7.1"
                    :
                        if (cmsContentInfo.Content.Length > 0) {
                            hashAlgorithm = PdfHashAlgorithm.SHA1;
                            return (Byte[])cmsContentInfo.Content.Clone();
                        }

                        // With empty content the hash is read from the signer's attribute and
                        // paired with the signer's hash algorithm; if that attribute is absent the
                        // result is null.
                        signerInfo = cmsSignedData.SignerInfos.Single();
                        hashAlgorithm = PdfCryptoService.ToHashAlgorithm(signerInfo.HashAlgorithm.Value);

                        return (Byte[])signerInfo.GetAttributeValue<Byte[]>(
                            "1.2.840.113549.1.9.4", true, PdfCryptoService.Default)?.Clone();
                    case "1.2.840.113549.1.9.16.1.4"
                    :
                        MessageImprint messageImprint = PdfCryptoService.Default.DecodeTstInfoMessageImprint(
                            cmsContentInfo.Content);

                        hashAlgorithm = PdfCryptoService.ToHashAlgorithm(messageImprint.HashAlgorithm.Value);
                        return (Byte[])messageImprint.HashedMessage.Clone();
                    default
                    :
                        hashAlgorithm = this.HashAlgorithm;
                        return null;
                }
            }
            catch {
                hashAlgorithm = PdfHashAlgorithm.Unknown;
                return null;
            }
        }

        /// <summary>
        /// Cannot throw from decoding, because Format catches every failure and returns Unknown.
        /// </summary>
        public override String ToString() => this.Format.ToString();

        void InitializeValidationInfo() {
            CmsSignedData cmsSignedData = this.CmsSignedData;
            CmsSignerInfo signerInfo = cmsSignedData.SignerInfos.Single();

            // The revocation archival attribute may be absent; then the null-conditional calls
            // pass null CRL and OCSP sequences to the validation info.
            RevocationInfoArchival revocationInfo = signerInfo.
                GetAttributeValue<RevocationInfoArchival>("1.2.840.113583.1.1.8", true, PdfCryptoService.Default);

            PdfSignatureValidationInfo validationInfo = new PdfSignatureValidationInfo(
                certificates: cmsSignedData.DigitalIds.Select(digitalId => new PdfCertificate((Byte[])digitalId.Source)),

                certificateRevocationLists: revocationInfo?.CertificateRevocationLists.Select(
                    crl => new PdfCertificateRevocationList(crl)),

                onlineCertificateStatusProtocolResponses: revocationInfo?.OnlineCertificateStatusProtocolResponses.Select(
                    ocspResponse => new PdfOnlineCertificateStatusProtocolResponse(ocspResponse)));

            // The signer certificate is found by position: the index of the signer's DigitalId in
            // DigitalIds is used in Certificates, which were built from DigitalIds in the same
            // order.
            if (signerInfo.DigitalId != null) {
                this.signerCertificate = validationInfo.Certificates[
                    cmsSignedData.DigitalIds.IndexOf(signerInfo.DigitalId)];
            }

            // Assigned last, so if any step above throws, validationInfo stays null and the next
            // read starts over.
            this.validationInfo = validationInfo;
        }
    }
}
