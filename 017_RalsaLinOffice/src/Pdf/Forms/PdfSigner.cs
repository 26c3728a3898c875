/*
 * Builds the CMS signature bytes that go into a PDF signature field, and checks that the requested
 * PAdES level agrees with every other setting. Settings are held in fields, and each setter
 * validates the new value against the current level. A CmsSigner is built lazily from the Id, hash
 * algorithm, RSA padding, validation info, format and policy identifier, and any setter that
 * changes one of these drops the cached instance. The signing flow runs through IPdfSigner:
 * InitializeSignature reserves a Contents size from the estimated length, GetPdfVersion reports
 * the minimum PDF version, and ComputeSignature produces the final bytes, optionally with a
 * timestamp token.
 */
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.Adobe;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Security;
using System;
using System.Collections.Generic;
using System.Linq;
using CmsSigner = RalsaLin.Office.Cryptography.Cms.CmsSigner;
using CmsSignerInfo = RalsaLin.Office.Cryptography.Cms.CmsSignerInfo;
using MemoryStream = System.IO.MemoryStream;
using Stream = System.IO.Stream;

namespace RalsaLin.Office.Pdf.Forms
{
    /// <summary>Represent an object that creates and calculates PDF signatures.</summary>
    internal class PdfSigner : IPdfSigner
    {
        /// <summary>
        /// Fixed slack added to every Contents length estimate, so a signature slightly larger than
        /// predicted still fits the reserved space.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private const int ESTIMATED_EXTRA_PADDING = 128;
        /// <summary>
        /// Defaults to PKCS7, which is only accepted while the level is PKCS7; raising the level
        /// first requires switching this to CAdES.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfSignatureFormat signatureFormat = PdfSignatureFormat.PKCS7;
        /// <summary>
        /// The default enum value; VerifySignatureLevel compares it with PAdES_B_B and higher to
        /// enable the stricter checks.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfSignatureLevel signatureLevel;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfHashAlgorithm hashAlgorithm = PdfHashAlgorithm.SHA256;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfRSASignaturePadding rsaSignaturePadding;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfTimestamper timestamper;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfSignatureValidationInfo validationInfo;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfSignaturePolicyIdentifier signaturePolicyIdentifier;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string name;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string distinguishedName = string.Empty;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string reason;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfInteger DocMDPPermission;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private System.DateTimeOffset? date = System.DateTime.Now;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private CmsSigner cmsSigner;

        public bool UpdateDate { get; set; } = true;

        public string ApplicationName { get; set; } = ComponentInfo.Title;

        public string ApplicationVersion { get; set; } = ComponentInfo.Version;

        /// <summary>Creates a new instance of the <see cref="PdfSigner"/> class.</summary>
        protected PdfSigner()
        {
            // A derived signer starts with no date and no application build info, so
            // InitializeSignature writes nulls for these unless the caller sets them.
            this.date = null;
            this.ApplicationName = null;
            this.ApplicationVersion = null;
        }

        /// <summary>
        /// Every public and internal constructor wraps its input in a PdfDigitalId and funnels into
        /// the PdfDigitalId overload, which validates it.
        /// </summary>
        public PdfSigner(string digitalIdFileName, string digitalIdPassword) : this(new PdfDigitalId(digitalIdFileName, digitalIdPassword))
        {
        }

        internal PdfSigner(byte[] digitalIdRawData, string digitalIdPassword) : this(new PdfDigitalId(digitalIdRawData, digitalIdPassword))
        {
        }

        public PdfSigner(object digitalIdSource) : this(new PdfDigitalId(digitalIdSource))
        {
        }

        public PdfSigner(PdfDigitalId id)
        {
            if (id == null)
            {
                throw new ArgumentNullException("id");
            }
            // The certificate is required because the version, padding and length calculations all
            // read its key type, size and raw data.
            if (id.Certificate == null)
            {
                throw new ArgumentException("The PdfDigitalId.Certificate property is not set.");
            }

            this.Id = id;
        }

        /// <summary>
        /// Null only when the protected constructor was used; in that case
        /// EstimatedSignatureContentsLength and ComputeSignature must be overridden, and
        /// VerifyIdNotNull enforces this.
        /// </summary>
        public PdfDigitalId Id { get; }

        public PdfSignatureFormat SignatureFormat
        {
            get
            {
                return this.signatureFormat;
            }
            set
            {
                if (this.signatureFormat != value)
                {
                    // Validated against the current level before storing; for example, at
                    // PAdES_B_B only CAdES passes.
                    VerifySignatureFormat(value, this.signatureLevel);
                    this.signatureFormat = value;
                    this.cmsSigner = null;
                }
            }
        }

        public PdfSignatureLevel SignatureLevel
        {
            get
            {
                return this.signatureLevel;
            }
            set
            {
                if (this.signatureLevel != value)
                {
                    // Re-checks every dependent setting against the new level, so format, date,
                    // timestamper, validation info and the reason/policy pair must already fit it.
                    // The cached CmsSigner is kept, because CreateCmsSigner does not read the
                    // level.
                    VerifySignatureLevel(value);
                    this.signatureLevel = value;
                }
            }
        }

        public PdfHashAlgorithm HashAlgorithm
        {
            get
            {
                return this.hashAlgorithm;
            }
            set
            {
                if (this.hashAlgorithm != value)
                {
                    if (value == PdfHashAlgorithm.MD5 || value == PdfHashAlgorithm.Unknown)
                    {
                        throw new ArgumentException("The specified hash algorithm value is not supported for creating a digital signature.");
                    }
                    // Id may be null for derived signers, and then the DSA check is skipped. With
                    // a key of the type named in the message, only SHA1 is allowed.
                    if (value != PdfHashAlgorithm.SHA1 && this.Id?.KeyType == "1.2.840.10040.4.1")
                    {
                        throw new ArgumentException("Signer's certificate has a 'DSA' public key so hash algorithm must be 'SHA1'.");
                    }

                    this.hashAlgorithm = value;
                    this.cmsSigner = null;
                }
            }
        }

        public PdfRSASignaturePadding RSASignaturePadding
        {
            get
            {
                return this.rsaSignaturePadding;
            }
            set
            {
                if (this.rsaSignaturePadding != value)
                {
                    // The object cast forces a reference null test, bypassing any overloaded
                    // operator on the padding type. Non-null padding is accepted only for the key
                    // type named as RSA in the message.
                    if ((object)value != null && this.Id?.KeyType != "1.2.840.113549.1.1.1")
                    {
                        throw new ArgumentException("Signer's certificate doesn't have an 'RSA' public key so RSA signature padding must be null.");
                    }

                    this.rsaSignaturePadding = value;
                    this.cmsSigner = null;
                }
            }
        }

        public PdfTimestamper Timestamper
        {
            get
            {
                return this.timestamper;
            }
            set
            {
                if (this.timestamper != value)
                {
                    // At PAdES_B_T or higher this rejects null. A timestamper does not clear the
                    // cache, because its token length is added separately in
                    // EstimatedSignatureContentsLength.
                    VerifyTimestamper(value, this.signatureLevel);
                    this.timestamper = value;
                }
            }
        }

        public PdfSignatureValidationInfo ValidationInfo
        {
            get
            {
                return this.validationInfo;
            }
            set
            {
                if (this.validationInfo != value)
                {
                    VerifyValidationInfo(value, this.signatureLevel);
                    this.validationInfo = value;
                    this.cmsSigner = null;
                }
            }
        }

        public PdfSignaturePolicyIdentifier SignaturePolicyIdentifier
        {
            get
            {
                return this.signaturePolicyIdentifier;
            }
            set
            {
                if (this.signaturePolicyIdentifier != value)
                {
                    // Policy identifier and reason are checked as a pair; at PAdES_B_B or higher,
                    // setting one while the other is non-null throws.
                    VerifySignaturePolicyIdentifierAndReason(value, this.reason, this.signatureLevel);
                    this.signaturePolicyIdentifier = value;
                    this.cmsSigner = null;
                }
            }
        }

        public string Name
        {
            get
            {
                // An explicit name wins; otherwise the certificate's subject common name is used.
                return this.name ?? this.Id?.Certificate.SubjectCommonName;
            }
            set
            {
                this.name = value;
            }
        }

        public string DistinguishedName
        {
            get
            {
                // The backing field starts as an empty string, so the certificate subject is used
                // only after the property is set to null.
                return this.distinguishedName ?? this.Id?.Certificate?.Subject;
            }
            set
            {
                this.distinguishedName = value;
            }
        }

        public System.DateTimeOffset? Date
        {
            get
            {
                return this.date;
            }
            set
            {
                // Checked on every assignment, even an unchanged one; null throws at PAdES_B_B or
                // higher.
                VerifyDate(value, this.signatureLevel);
                this.date = value;
            }
        }

        public string ContactInfo { get; set; }

        public string Reason
        {
            get
            {
                return this.reason;
            }
            set
            {
                VerifySignaturePolicyIdentifierAndReason(this.signaturePolicyIdentifier, value, this.signatureLevel);
                this.reason = value;
            }
        }

        public string Location { get; set; }

        public PdfUserAccessPermissions? AuthorPermission
        {
            get
            {
                return PdfSignatureLockedFieldCollection.ConvertBackPermission(this.DocMDPPermission);
            }
            set
            {
                // Stored as a PDF integer so InitializeSignature can test it for null and build
                // the DocMDP lock from it.
                this.DocMDPPermission = PdfSignatureLockedFieldCollection.ConvertPermission(value);
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private CmsSigner CmsSigner => this.cmsSigner ?? (this.cmsSigner = this.CreateCmsSigner());

        private PdfSignature InitializeSignature(PdfSignatureField field)
        {
            var signature = PdfSignature.Create();
            signature.Format = this.SignatureFormat;
            // Reading the estimate here builds the CmsSigner, or calls a derived override, so the
            // byte space reserved in the file is fixed before any hashing takes place.
            signature.ContentsLength = this.EstimatedSignatureContentsLength;

            var docMDPPermission = this.DocMDPPermission;
            var fieldMDPPermission = field.LockedFields;
            if (docMDPPermission != null || fieldMDPPermission != null)
            {
                // Holds the DocMDP lock first, then the FieldMDP lock, each only when present.
                var lockArray = PdfArray.Create(1);
                if (docMDPPermission != null)
                {
                    lockArray.Add(PdfSignatureLock.CreateDocMPD(docMDPPermission).Dictionary);
                }
                if (fieldMDPPermission != null)
                {
                    var document = field.Document;
                    lockArray.Add(PdfSignatureLock.CreateFieldMDP(fieldMDPPermission, document).Dictionary);
                    // Marks the listed form fields as locked, so the field lock affects the
                    // document's fields, not just the signature dictionary.
                    fieldMDPPermission.Lock(document.Form.Fields);
                }
                signature.Reference = lockArray;
            }

            signature.Name = this.Name;
            // Uses the raw field, so a null date stays null in the dictionary.
            signature.Date = this.date;
            signature.ContactInfo = this.ContactInfo;
            signature.Reason = this.Reason;
            signature.Location = this.Location;
            signature.SetProp_Build(this.ApplicationName, this.ApplicationVersion);

            return signature;
        }

        /// <summary>Retrieves minimum PDF version and extension level required for the security of the document.</summary>
        /// <param name="field">Signature field object.</param>
        /// <param name="developerExtensionsKey">Publisher prefix specified in developer extensions dictionary if a minimum PDF version with extension level is required or null.</param>
        /// <param name="extensionLevel">Extension level specified in developer extensions dictionary if a minimum PDF version with extension level is required or zero.</param>
        /// <returns>Minimum PDF version required for document security.</returns>
        private PdfVersion GetPdfVersion(PdfSignatureField field, out PdfName developerExtensionsKey, out int extensionLevel)
        {
            // A derived signer without Id has no key to inspect, so the lowest version with no
            // extension is reported.
            var id = this.Id;
            if (id == null)
            {
                developerExtensionsKey = null;
                extensionLevel = 0;
                return PdfVersion.PDF_1_3;
            }

            var keyType = id.KeyType;
            // Any PAdES level, or the listed key type, needs PDF 1.7 with extension level 8; this
            // outranks every other rule below.
            if (this.signatureLevel >= PdfSignatureLevel.PAdES_B_B || keyType == "1.2.840.10045.2.1")
            {
                developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
                extensionLevel = 8;
                return PdfVersion.PDF_1_7;
            }

            var fieldMDPPermission = field.LockedFields;
            // Generate minimum version 1.7.3
            if (fieldMDPPermission?.Permission != null)
            {
                developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
                extensionLevel = 3;
                return PdfVersion.PDF_1_7;
            }

            developerExtensionsKey = null;
            extensionLevel = 0;

            // Checked only when no extension applies. SHA384, SHA512 and RIPEMD160 give 1.7,
            // SHA256 gives 1.6, and SHA1 falls through to the key-size rules.
            switch (this.hashAlgorithm)
            {
                case PdfHashAlgorithm.RIPEMD160:
                case PdfHashAlgorithm.SHA384:
                case PdfHashAlgorithm.SHA512:
                    return PdfVersion.PDF_1_7;
                case PdfHashAlgorithm.SHA256:
                    return PdfVersion.PDF_1_6;
            }

            // Determine PDF version by analyzing the key data.
            if (keyType == "1.2.840.113549.1.1.1")
            {
                // For example, a SHA1 signer with a 2048-bit RSA key gets 1.5; a 1024-bit key gets
                // 1.3, or 1.5 if any DocMDP or field lock is set; above 4096 bits the result is
                // 1.6.
                int keySize = id.Certificate.PublicKeySize;
                if (keySize <= 1024)
                {
                    if (this.DocMDPPermission != null || field.LockedFields != null)
                    {
                        return PdfVersion.PDF_1_5;
                    }
                    return PdfVersion.PDF_1_3;
                }
                else if (keySize <= 4096) return PdfVersion.PDF_1_5;
            }

            return PdfVersion.PDF_1_6;
        }

        public virtual int EstimatedSignatureContentsLength
        {
            get
            {
                this.VerifyIdNotNull();

                // The CMS estimate comes from the cached signer. For example, 3000 bytes plus a
                // timestamper estimating 4000 gives 3000 + 25 + 4000 + 128 = 7153.
                var length = this.CmsSigner.EstimatedSignedCmsLength;
                if (this.timestamper != null)
                {
                    // The extra 25 bytes make room for the unsigned attribute wrapper around the
                    // token, beyond the token length itself.
                    length += 25 + this.timestamper.EstimatedTimestampTokenLength;
                }
                return length + ESTIMATED_EXTRA_PADDING;
            }
        }

        public virtual byte[] ComputeSignature(Stream pdfFileStream)
        {
            this.VerifyIdNotNull();

            byte[] signData;
            // Every format except PKCS7_SHA1 signs the byte-range stream directly, so the third
            // argument is true in this branch and false in the other.
            if (this.signatureFormat != PdfSignatureFormat.PKCS7_SHA1)
            {
                signData = PdfCryptoService.Default.GenerateCmsSignedData(this.CmsSigner, pdfFileStream, this.signatureFormat != PdfSignatureFormat.PKCS7_SHA1);
            }
            else
            {
                // PKCS7_SHA1 first reduces the byte-range data to its SHA1 digest, and the CMS
                // then signs that digest as its content.
                var byteRangeSha1 = HashAlgorithmOids.ComputeHash("SHA1", pdfFileStream);
                // A read-only stream over the whole digest array, with its buffer exposed.
                var byteRangeStreamSha1 = new MemoryStream(byteRangeSha1, 0, byteRangeSha1.Length, false, true);

                signData = PdfCryptoService.Default.GenerateCmsSignedData(this.CmsSigner, byteRangeStreamSha1, this.signatureFormat != PdfSignatureFormat.PKCS7_SHA1);
            }

            if (this.Id.IsDelaySign)
            {
                // Delay signing discards the computed bytes and returns a zero-filled array of the
                // reserved length, so the placeholder size matches the Contents entry; no
                // timestamp is requested.
                signData = new byte[this.EstimatedSignatureContentsLength];
            }
            else if (this.timestamper != null)
            {
                // Single throws unless the CMS holds exactly one signer info. Its signature value
                // is what gets timestamped.
                var encryptedDigest = PdfCryptoService.Default.DecodeCmsSignedData(signData, false).SignerInfos.Single().Signature;
                using (var encryptedDigestStream = new MemoryStream(encryptedDigest, 0, encryptedDigest.Length, false, true))
                {
                    var tsaResponseRawData = this.timestamper.GetTimestampToken(encryptedDigestStream);
                    // A null or empty token response leaves the signature without a timestamp
                    // instead of failing.
                    if (tsaResponseRawData != null && tsaResponseRawData.Length > 0)
                    {
                        // The token goes in as an unsigned attribute of the first signer info, so
                        // the signed content and the signature value stay unchanged.
                        signData = PdfCryptoService.Default.AddFirstCmsSignerInfoUnsignedAttributes(signData, new CryptoAttributeObject[] { new CryptoAttributeObject("1.2.840.113549.1.9.16.2.14", new byte[][] { tsaResponseRawData }) });
                    }
                }
            }

            return signData;
        }

        private CmsSigner CreateCmsSigner()
        {
            var cmsSigner = new CmsSigner
            {
                DigitalId = this.Id,
                HashAlgorithm = this.hashAlgorithm.ToString(),
                RSASignaturePadding = this.rsaSignaturePadding,
            };

            // Running total of the extra certificates' encoded sizes, used only for the length
            // estimate below.
            var certificateDataTotalLength = 0;
            if (this.validationInfo != null)
            {
                if (this.validationInfo.Certificates.Count > 0)
                {
                    foreach (PdfCertificate certificate in this.validationInfo.Certificates)
                    {
                        // Each validation certificate is embedded alongside the signer's own
                        // certificate.
                        cmsSigner.DigitalIds.Add((IDigitalId)certificate);
                        certificateDataTotalLength += certificate.Data.RawData.Length;
                    }
                }

                // CRLs and OCSP responses go in as a signed attribute holding a
                // RevocationInfoArchival; VerifyValidationInfo therefore forbids them from
                // PAdES_B_B upward.
                if (this.validationInfo.CertificateRevocationLists.Count > 0 || this.validationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
                {
                    cmsSigner.SignedAttributes.Add(new CryptoAttributeObject("1.2.840.113583.1.1.8", CreateAdobeRevocationInfoArchival(this.validationInfo), PdfCryptoService.Default));
                }
            }

            if (this.signatureFormat == PdfSignatureFormat.CAdES)
            {
                // CAdES adds a signed attribute holding the signer certificate output of
                // GenerateEssSigningCertificateV2, always hashed with SHA256 whatever
                // HashAlgorithm is set.
                cmsSigner.SignedAttributes.Add(new CryptoAttributeObject("1.2.840.113549.1.9.16.2.47", new byte[][] { this.Id.Certificate.GenerateEssSigningCertificateV2(PdfHashAlgorithm.SHA256, true) }));
            }

            if (this.signaturePolicyIdentifier != null)
            {
                cmsSigner.SignedAttributes.Add(new CryptoAttributeObject("1.2.840.113549.1.9.16.2.15", this.signaturePolicyIdentifier.signaturePolicyId, PdfCryptoService.Default));
            }

            var certificate1 = this.Id.Certificate;
            // The estimate is stored on the signer so EstimatedSignatureContentsLength can read it
            // without recomputing. It is based on the signer certificate size, the extra
            // certificate total, the issuer length, the serial number length halved, and a
            // signature value length derived from the key size.
            cmsSigner.EstimatedSignedCmsLength = cmsSigner.CalculateEstimatedSignedCmsLength(this.signatureFormat != PdfSignatureFormat.PKCS7_SHA1, certificate1.Data.RawData.Length, certificateDataTotalLength, certificate1.Data.Issuer.Length, certificate1.Data.SerialNumber.Length / 2, certificate1.Data.GetCmsSignatureValueLength(certificate1.PublicKeySize));

            return cmsSigner;
        }

        private static RevocationInfoArchival CreateAdobeRevocationInfoArchival(PdfSignatureValidationInfo validationInfo)
        {
            var revocationInfoArchival = new RevocationInfoArchival();
            if (validationInfo.CertificateRevocationLists.Count > 0)
            {
                foreach (PdfCertificateRevocationList certificateRevocationList in validationInfo.CertificateRevocationLists)
                {
                    // Raw bytes of each CRL and OCSP response are copied in their collection
                    // order.
                    revocationInfoArchival.CertificateRevocationLists.Add(certificateRevocationList.RawDataUnsafe);
                }
            }

            if (validationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
            {
                foreach (PdfOnlineCertificateStatusProtocolResponse onlineCertificateStatusProtocolResponse in validationInfo.OnlineCertificateStatusProtocolResponses)
                {
                    revocationInfoArchival.OnlineCertificateStatusProtocolResponses.Add(onlineCertificateStatusProtocolResponse.RawDataUnsafe);
                }
            }

            return revocationInfoArchival;
        }

        private void VerifyIdNotNull()
        {
            if (this.Id == null)
            {
                // Reached only for signers created without an Id that did not override both
                // virtual members named in the message.
                throw new NotImplementedException(Messages.DerivedClassMustOverride(typeof(PdfSigner), new string[] { "'EstimatedSignatureContentsLength' property", "'ComputeSignature' method" }));
            }
        }

        private static void VerifySignatureFormat(PdfSignatureFormat signatureFormat, PdfSignatureLevel signatureLevel)
        {
            // At the PKCS7 level all three formats are allowed; at any higher level only CAdES is.
            if (signatureLevel == PdfSignatureLevel.PKCS7)
            {
                if (signatureFormat != PdfSignatureFormat.PKCS7 && signatureFormat != PdfSignatureFormat.PKCS7_SHA1 && signatureFormat != PdfSignatureFormat.CAdES)
                {
                    throw new InvalidOperationException("PdfSigner.SignatureFormat must be either PdfSignatureFormat.PKCS7, PdfSignatureFormat.PKCS7_SHA1 or PdfSignatureFormat.CAdES.");
                }
            }
            else if (signatureFormat != PdfSignatureFormat.CAdES)
            {
                throw new InvalidOperationException("PdfSigner.SignatureFormat must be PdfSignatureFormat.CAdES because PdfSigner.SignatureLevel is PdfSignatureLevel.PAdES_B_B or higher. See item l) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
            }
        }

        private static void VerifyTimestamper(PdfTimestamper timestamper, PdfSignatureLevel signatureLevel)
        {
            // https://www.etsi.org/deliver/etsi_en/319100_319199/319142/01.01.01_60/en_319142v010101p.pdf#page=20 item n)
            if (signatureLevel >= PdfSignatureLevel.PAdES_B_T && timestamper == null)
            {
                throw new InvalidOperationException("PdfSigner.Timestamper cannot be null because PdfSigner.SignatureLevel is PdfSignatureLevel.PAdES_B_T or higher. See item n) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
            }
        }

        private static void VerifyValidationInfo(PdfSignatureValidationInfo validationInfo, PdfSignatureLevel signatureLevel)
        {
            // Certificates are still allowed at PAdES levels; only revocation data is refused.
            if (signatureLevel >= PdfSignatureLevel.PAdES_B_B && validationInfo != null)
            {
                if (validationInfo.CertificateRevocationLists.Count > 0 || validationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
                {
                    throw new InvalidOperationException("PdfSigner.ValidationInfo cannot contain any CRL or OCSP response because PdfSigner.SignatureLevel is PdfSignatureLevel.PAdES_B_B or higher. CRLs and OCSP responses are added to the signature as a value of 'adbe-revocationInfoArchival' signed attribute. See part 'not listed in table 1 shall not be present' on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=18.");
                }
            }
        }

        private static void VerifySignaturePolicyIdentifierAndReason(PdfSignaturePolicyIdentifier signaturePolicyIdentifier, string reason, PdfSignatureLevel signatureLevel)
        {
            if (signatureLevel >= PdfSignatureLevel.PAdES_B_B && signaturePolicyIdentifier != null && reason != null)
            {
                throw new InvalidOperationException("PdfSigner.SignaturePolicyIdentifier and PdfSigner.Reason cannot both be specified because PdfSigner.SignatureLevel is PdfSignatureLevel.PAdES_B_B or higher. See item m) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
            }
        }

        private static void VerifyDate(System.DateTimeOffset? date, PdfSignatureLevel signatureLevel)
        {
            if (signatureLevel >= PdfSignatureLevel.PAdES_B_B && !date.HasValue)
            {
                throw new InvalidOperationException("PdfSigner.Date cannot be null because PdfSigner.SignatureLevel is PdfSignatureLevel.PAdES_B_B or higher. See item g) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
            }
        }

        private void VerifySignatureLevel(PdfSignatureLevel value)
        {
            // All five checks run before the level is stored, so a failing one leaves the old
            // level in place.
            VerifySignatureFormat(this.signatureFormat, value);
            VerifyDate(this.date, value);
            VerifySignaturePolicyIdentifierAndReason(this.signaturePolicyIdentifier, this.reason, value);
            VerifyValidationInfo(this.validationInfo, value);
            VerifyTimestamper(this.timestamper, value);
        }

        PdfSignature IPdfSigner.InitializeSignature(PdfSignatureField field) => this.InitializeSignature(field);

        PdfVersion IPdfSigner.GetPdfVersion(PdfSignatureField field, out PdfName developerExtensionsKey, out int extensionLevel) => this.GetPdfVersion(field, out developerExtensionsKey, out extensionLevel);

        /// <summary>
        /// Calls the virtual ComputeSignature, so overrides in derived signers are used through the
        /// interface too.
        /// </summary>
        byte[] IPdfSigner.ComputeSignature(Stream pdfFileStream) => this.ComputeSignature(pdfFileStream);
    }
}
