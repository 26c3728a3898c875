/*
 * Produces the CMS signature bytes for a PDF signature field and the settings that shape them.
 * Each setter checks its new value against the signature level and the certificate's key type.
 * Setters that change what goes into the CMS signer drop the cached CmsSigner, which is rebuilt
 * lazily on next use. At signing time, InitializeSignature builds the signature dictionary and
 * reserves space using EstimatedSignatureContentsLength, GetPdfVersion reports the minimum PDF
 * version and extension level the settings need, and ComputeSignature turns the document stream
 * into signed CMS data with an optional timestamp token.
 */
using System;
using System.IO;
using System.Runtime.CompilerServices;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Conversion;
using RalsaLin.Cryptography;
using RalsaLin.Cryptography.Adobe;
using RalsaLin.Cryptography.Cms;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Security;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
	/// <summary>
	/// Represents a CMS Signature object that contains the information specific to a form field of type Signature that has not yet been signed.
	/// </summary>
	/// <threadsafety static="true" instance="false"/>
	// Do not expose the type 'PdfSigner' as a public type because it's too specialized and PrepareSignature is better for the general case.
	internal class PdfSigner : IPdfSigner
	{
		/// <summary>
		/// Slack added to every contents length estimate, on top of the CMS and timestamp
		/// estimates, so the reserved contents size is somewhat larger than the computed estimate.
		/// </summary>
		const int ESTIMATED_EXTRA_PADDING = 128;

		/// <summary>
		/// The default format passes VerifySignatureFormat only while the level is None, so
		/// SignatureFormat must be set to CAdES before SignatureLevel is raised to a PAdES level.
		/// </summary>
		PdfSignatureFormat signatureFormat = PdfSignatureFormat.PKCS7;
		/// <summary>
		/// Starts at the enum's default value; every option setter checks its new value against
		/// this level, and changing the level re-checks all of them.
		/// </summary>
		PdfSignatureLevel signatureLevel;
		/// <summary>
		/// SHA256 by default, which on its own makes GetPdfVersion report PDF 1.6 when no earlier
		/// rule applies.
		/// </summary>
		PdfHashAlgorithm hashAlgorithm = PdfHashAlgorithm.SHA256;
		PdfRSASignaturePadding rsaSignaturePadding;
		PdfTimestamper timestamper;
		PdfSignatureValidationInfo validationInfo;
		PdfSignaturePolicyIdentifier signaturePolicyIdentifier;
		string distinguishedName = string.Empty;
		string name;
		/// <summary>
		/// Written into the signature dictionary by InitializeSignature; the protected constructor
		/// clears it to null.
		/// </summary>
		DateTimeOffset? date = DateTimeOffset.Now;
		string reason;

		/// <summary>
		/// Set through AuthorPermission; when non-null, InitializeSignature adds a DocMDP lock
		/// entry and GetPdfVersion raises small RSA keys from PDF 1.3 to PDF 1.5.
		/// </summary>
		internal PdfInteger DocMDPPermission;

		// NULL: Need to recreate after signature format, HashAlgorithm or RSASignaturePadding change
		CmsSigner cmsSigner;

		public bool UpdateDate
		{
			get;
			set;
		} = true;

		public string ApplicationName
		{
			get;
			set;
		} = ComponentInfo.Title;
		public string ApplicationVersion
		{
			get;
			set;
		} = ComponentInfo.Version;

		/// <summary>
		/// Leaves Id null, so EstimatedSignatureContentsLength and ComputeSignature throw unless a
		/// derived class overrides them, and GetPdfVersion reports PDF 1.3 with no extension. The
		/// date and application name and version are cleared.
		/// </summary>
		protected PdfSigner() 
		{
			this.date = null;
			this.ApplicationName = null;
			this.ApplicationVersion = null;
		}

		public PdfSigner(string digitalIdFileName, string digitalIdPassword) : this(new PdfDigitalId(digitalIdFileName, digitalIdPassword))
		{
		}
		internal PdfSigner(byte[] digitalIdRawData, string digitalIdPassword) : this(new PdfDigitalId(digitalIdRawData, digitalIdPassword))
		{
		}
		public PdfSigner(object digitalIdSource) : this(new PdfDigitalId(digitalIdSource))
		{
		}
		/// <summary>
		/// Every public constructor funnels here; rejecting a null id or a missing certificate lets
		/// later code dereference Id.Certificate without checks.
		/// </summary>
		public PdfSigner(PdfDigitalId id)
		{
			if (id == null)
			{
				throw new ArgumentNullException(nameof(id));
			}
			if (id.Certificate == null)
			{
				throw new ArgumentException("The PdfDigitalId.Certificate property is not set.");
			}

			this.Id = id;
		}

		/// <summary>
		/// Gets the digital identifier of signer.
		/// </summary>
		/// <value>
		/// An instance of the <see cref="PdfDigitalId"/> class that contains a 'X509 digital certificate' in PFX format plus an associated 'private key'.
		/// </value>
		public PdfDigitalId Id
		{
			get;
		}

		public PdfSignatureFormat SignatureFormat
		{
			get { return signatureFormat; }
			set
			{
				// An equal value is ignored. A different value is checked against the current
				// level and then drops the cached signer, because the format decides whether the
				// content is pre-hashed and whether the CAdES signing-certificate attribute is
				// added.
				if (signatureFormat != value)
				{
					VerifySignatureFormat(value, signatureLevel);
					this.signatureFormat = value;
					this.cmsSigner = null;
				}
			}
		}
		public PdfSignatureLevel SignatureLevel
		{
			get { return signatureLevel; }
			set
			{
				// Changing the level re-runs every option check against the new value, so the
				// level can only move once format, date, reason and policy, validation info and
				// timestamper already fit it; the cached signer is kept because CreateCmsSigner
				// never reads the level.
				if (signatureLevel != value)
				{
					VerifySignatureLevel(value);
					this.signatureLevel = value;
				}
			}
		}
		public PdfHashAlgorithm HashAlgorithm
		{
			get { return hashAlgorithm; }
			set
			{
				if (hashAlgorithm != value)
				{
					// MD5 and None are refused outright, whatever the key type.
					if (value == PdfHashAlgorithm.MD5 || value == PdfHashAlgorithm.None)
					{
						throw new ArgumentException("The specified hash algorithm value is not supported for creating a digital signature.");
					}
					// A key of the type the message calls DSA accepts only SHA1; with a null Id,
					// which only the protected constructor allows, the check is skipped.
					if (value != PdfHashAlgorithm.SHA1 && Id?.KeyType == "1.2.840.10040.4.1")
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
			get { return rsaSignaturePadding; }
			set
			{
				if (rsaSignaturePadding != value)
				{
					// A non-null padding is accepted only for the key type the message calls RSA;
					// null is accepted for any key.
					if (value != null && Id?.KeyType != "1.2.840.113549.1.1.1")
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
			get { return timestamper; }
			set
			{
				// The cached signer is not reset here because the timestamp token is added after
				// CMS generation, in ComputeSignature.
				if (this.timestamper != value)
				{
					VerifyTimestamper(value, signatureLevel);
					this.timestamper = value;
				}
			}
		}
		public PdfSignatureValidationInfo ValidationInfo
		{
			get { return validationInfo; }
			set
			{
				if (this.validationInfo != value)
				{
					// At PAdES B-B or higher, validation info may carry certificates but no CRLs
					// or OCSP responses.
					VerifyValidationInfo(value, signatureLevel);

					this.validationInfo = value;
					this.cmsSigner = null;
				}
			}
		}
		public PdfSignaturePolicyIdentifier SignaturePolicyIdentifier
		{
			get { return signaturePolicyIdentifier; }
			set
			{
				if (this.signaturePolicyIdentifier != value)
				{
					// At PAdES B-B or higher, a policy identifier and a reason are mutually
					// exclusive; the Reason setter runs the same check.
					VerifySignaturePolicyIdentifierAndReason(value, reason, signatureLevel);

					this.signaturePolicyIdentifier = value;
					this.cmsSigner = null;
				}
			}
		}

		public string Name
		{
			// Falls back to the certificate subject's common name while no name has been set.
			get { return name ?? Id?.Certificate.SubjectCommonName; }
			set { this.name = value; }
		}
		public string DistinguishedName
		{
			get { return distinguishedName ?? Id?.Certificate?.Subject; }
			set { this.distinguishedName = value; }
		}
		public DateTimeOffset? Date
		{
			get { return date; }
			set
			{
				// Validated on every assignment, even an unchanged one; null is refused at PAdES
				// B-B or higher.
				VerifyDate(value, signatureLevel);
				this.date = value;
			}
		}
		public string ContactInfo
		{
			get;
			set;
		}
		public string Reason
		{
			get { return reason; }
			set
			{
				VerifySignaturePolicyIdentifierAndReason(signaturePolicyIdentifier, value, signatureLevel);
				this.reason = value;
			}
		}
		public string Location
		{
			get;
			set;
		}
		
		public PdfUserAccessPermissions? AuthorPermission
		{
			// Converts between the permission enum and the DocMDPPermission integer that
			// InitializeSignature and GetPdfVersion read.
			get { return PdfSignatureLockedFieldCollection.ConvertBackPermission(DocMDPPermission); }
			set { this.DocMDPPermission = PdfSignatureLockedFieldCollection.ConvertPermission(value); }
		}

		CmsSigner CmsSigner
		{
			// Built on first use and rebuilt after any setter nulls the field, so the estimate and
			// ComputeSignature always see the current options.
			get { return cmsSigner ?? (cmsSigner = CreateCmsSigner()); }
		}

		PdfSignature InitializeSignature(PdfSignatureField field)
		{
			PdfSignature signature = PdfSignature.Create();

			signature.Format = this.SignatureFormat;
			// Reading the estimate builds the CMS signer if needed and throws when Id is null.
			signature.ContentsLength = EstimatedSignatureContentsLength;

			PdfInteger docMDPPermission = this.DocMDPPermission;
			PdfSignatureLockedFieldCollection lockedFields = field.LockedFields;
			// Both lock kinds share one Reference array, DocMDP first and then FieldMDP; the array
			// is set only when at least one exists.
			if (docMDPPermission != null || lockedFields != null)
			{
				PdfArray reference = PdfArray.Create(1);

				if (docMDPPermission != null)
				{
					reference.Add(PdfSignatureLock.CreateDocMPD(docMDPPermission).Dictionary);
				}

				if (lockedFields != null)
				{
					PdfDocument document = field.Document;
					reference.Add(PdfSignatureLock.CreateFieldMDP(lockedFields, document).Dictionary);

					// Marks the listed fields in the document's form as locked after the FieldMDP
					// entry has been created from the same collection.
					lockedFields.Lock(document.Form.Fields);
				}

				signature.Reference = reference;
			}

			signature.Name = this.Name;
			signature.Date = this.Date;
			signature.ContactInfo = this.ContactInfo;
			signature.Reason = this.Reason;
			signature.Location = this.Location;
			// Writes the application name and version, both null after the protected constructor.
			signature.SetProp_Build(this.ApplicationName, this.ApplicationVersion);

			return signature;
		}

		/// <summary>
		/// Rules are tried in order and the first match wins. A 1024-bit RSA key with SHA1 and no
		/// locks gives 1.3, a 2048-bit RSA key with SHA1 gives 1.5, and SHA256 gives 1.6 whatever
		/// the key size.
		/// </summary>
		PdfVersion GetPdfVersion(PdfSignatureField field, out PdfName developerExtensionsKey, out int extensionLevel)
		{
			if (Id == null)
			{
				developerExtensionsKey = null;
				extensionLevel = 0;
				return PdfVersion.PDF_1_3;
			}

			string idKeyType = Id.KeyType;
			// Any PAdES level, or the key type the comment calls ECC, yields PDF 1.7 with the ADBE
			// extension at level 8, ahead of every other rule.
			if (signatureLevel > PdfSignatureLevel.None || idKeyType == "1.2.840.10045.2.1")
			{
				// ECC certificate must be PDF 1.7 even if hash algorithm is SHA1
				developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
				extensionLevel = 8;
				return PdfVersion.PDF_1_7;
			}

			PdfSignatureLockedFieldCollection f = field.LockedFields;
			// Locked fields that carry a permission yield PDF 1.7 with the ADBE extension at level
			// 3; locked fields without one still reach the RSA rule below.
			if (f?.Permission != null)
			{
				// FieldMDP requires PDF 1.7
				developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
				extensionLevel = 3;
				return PdfVersion.PDF_1_7;
			}

			developerExtensionsKey = null;
			extensionLevel = 0;
			// SHA1, and any algorithm not listed here, falls through to the key-size rules with no
			// developer extension.
			switch (hashAlgorithm)
			{
				// PKCS #1 v1.5 signature with SHA256 is defined in PDF 1.6
				// RSA signature with SHA384 and SHA512 is defined in PDF 1.7
				case PdfHashAlgorithm.RIPEMD160:
				case PdfHashAlgorithm.SHA384:
				case PdfHashAlgorithm.SHA512:
					return PdfVersion.PDF_1_7;

				case PdfHashAlgorithm.SHA256:
					return PdfVersion.PDF_1_6;
			}

			if (idKeyType == "1.2.840.113549.1.1.1")
			{
				// RSA keys above 4096 bits, and keys of any other type, end at PDF 1.6.
				int keyBitLength = Id.Certificate.PublicKeySize;
				if (keyBitLength <= 1024)
				{
					return DocMDPPermission == null && field.LockedFields == null ? PdfVersion.PDF_1_3 : PdfVersion.PDF_1_5;
				}
				if (keyBitLength <= 4096)
				{
					return PdfVersion.PDF_1_5;
				}
			}

			return PdfVersion.PDF_1_6;
		}

		/// <exception cref="NotImplementedException"><see cref="Id"/> is <c>NULL</c>.</exception>
		public virtual int EstimatedSignatureContentsLength
		{
			get
			{
				VerifyIdNotNull();

				// CreateCmsSigner computes this estimate once from the certificate sizes, so it is
				// rebuilt only along with the signer.
				int actual = CmsSigner.EstimatedSignedCmsLength;

				if (timestamper != null)
				{
					// Adds the timestamper's token estimate plus a fixed 25 bytes. For example, a
					// CMS estimate of 3000 and a token estimate of 4000 give 3000 + 25 + 4000 +
					// 128 = 7153.
					actual += 25 + timestamper.EstimatedTimestampTokenLength;
				}

				return actual + ESTIMATED_EXTRA_PADDING;
			}
		}
		
		/// <exception cref="NotImplementedException">The derived class hasn't overridden this member.</exception>
		// Assumes the specified stream is seekable.
		public virtual byte[] ComputeSignature(Stream pdfFileStream)
		{
			VerifyIdNotNull();

			// For this format the SHA1 digest of the whole stream, 20 bytes, becomes the content
			// passed to CMS generation; the flag passed below is false only for this format.
			if (signatureFormat == PdfSignatureFormat.PKCS7_SHA1)
			{
				byte[] contentDigest = HashAlgorithmOids.ComputeHash("SHA1", pdfFileStream);

				pdfFileStream = new MemoryStream(contentDigest, 0, contentDigest.Length, false, true);
			}

			byte[] cmsSignedData = PdfCryptoService.Default.GenerateCmsSignedData(CmsSigner, pdfFileStream, signatureFormat != PdfSignatureFormat.PKCS7_SHA1);

			// For a delay-signed id the CMS data just generated is discarded, and a zero-filled
			// buffer of the estimated contents length is returned instead.
			if (Id.IsDelaySign)
			{
				// Don't use Array.Empty<byte>() because will be modified later
				return new byte[EstimatedSignatureContentsLength];
			}

			// Timestamp token attribute requires a signer's encrypted digest thus this code cannot be moved to CmsSigner
			if (timestamper != null)
			{
				// Exactly one signer info is expected; Single throws if the CMS data holds none or
				// several.
				CmsSignerInfo signerInfo = PdfCryptoService.Default.DecodeCmsSignedData(cmsSignedData, false).SignerInfos.Single();

				byte[] signature = signerInfo.Signature;
				// The timestamp is requested over the signer's signature value bytes, not over the
				// document content.
				using (MemoryStream stream = new MemoryStream(signature, 0, signature.Length, false, true))
				{
					byte[] tstInfo = timestamper.GetTimestampToken(stream);
					// A null or empty token leaves the CMS data without a timestamp and raises no
					// error.
					if (tstInfo != null && tstInfo.Length > 0)
					{
						cmsSignedData = PdfCryptoService.Default.AddFirstCmsSignerInfoUnsignedAttributes(cmsSignedData, new[] { new CryptoAttributeObject("1.2.840.113549.1.9.16.2.14", tstInfo) });
					}
				}
			}

			return cmsSignedData;
		}

		// CmsSigner can be used multiple times
		CmsSigner CreateCmsSigner()
		{
			// The hash algorithm is passed by its enum member name.
			CmsSigner signer = new CmsSigner()
			{
				DigitalId = Id,
				HashAlgorithm = hashAlgorithm.ToString(),
				RSASignaturePadding = rsaSignaturePadding
			};

			// Total size of the extra validation certificates; it feeds the length estimate below.
			int cmsCertificateBytesSize = 0;
			if (validationInfo != null)
			{
				// DER-encoded ASN.1 'Certificate' objects
				if (validationInfo.Certificates.Count > 0)
				{
					foreach (PdfCertificate certificate in validationInfo.Certificates)
					{
						signer.DigitalIds.Add(certificate);
						cmsCertificateBytesSize += certificate.Data.RawData.Length;
					}
				}

				// ISO 32000-2:2017(E), Table 361 — Attribute value for Adobe RevocationInfoArchival attribute
				if (validationInfo.CertificateRevocationLists.Count > 0 || validationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
				{
					// CRLs and OCSP responses go into a signed attribute, which is why
					// VerifyValidationInfo refuses them at PAdES B-B or higher.
					signer.SignedAttributes.Add(new CryptoAttributeObject("1.2.840.113583.1.1.8", CreateAdobeRevocationInfoArchival(validationInfo), PdfCryptoService.Default));
				}
			}
			// ISO 32000-2:2017(E), 12.8.3.3 CAdES signatures (>= PDF 1.7)
			if (this.signatureFormat == PdfSignatureFormat.CAdES)
			{
				// RFC 5035 or higher (See https://datatracker.ietf.org/doc/html/rfc5035#section-4)
				// Signing certificate identifier. Can be used to avoid simple substitution attacks. Hash algorithm must be strong like SHA256 or better.
				signer.SignedAttributes.Add(new CryptoAttributeObject("1.2.840.113549.1.9.16.2.47", Id.Certificate.GenerateEssSigningCertificateV2(PdfHashAlgorithm.SHA256, true)));
			}

			// The policy identifier is carried as a signed attribute, so it is covered by the
			// signature.
			if (signaturePolicyIdentifier != null)
			{
				signer.SignedAttributes.Add(new CryptoAttributeObject("1.2.840.113549.1.9.16.2.15", signaturePolicyIdentifier.signaturePolicyId, PdfCryptoService.Default));
			}

			PdfCertificate cert = Id.Certificate;

			// The estimate comes from the certificate's raw size, the extra certificates' total,
			// the issuer length, half the serial number's length and the signature value length
			// for the key size.
			signer.EstimatedSignedCmsLength = signer.CalculateEstimatedSignedCmsLength
			(
				signatureFormat != PdfSignatureFormat.PKCS7_SHA1,
				cert.Data.RawData.Length,
				cmsCertificateBytesSize,
				cert.Data.Issuer.Length,
				cert.Data.SerialNumber.Length / 2,
				cert.Data.GetCmsSignatureValueLength(cert.PublicKeySize)
			);

			return signer;
		}

		/// <summary>
		/// Copies the raw CRL and OCSP bytes in collection order; empty collections add nothing.
		/// </summary>
		static RevocationInfoArchival CreateAdobeRevocationInfoArchival(PdfSignatureValidationInfo validationInfo)
		{
			RevocationInfoArchival archival = new RevocationInfoArchival();

			// CRL
			if (validationInfo.CertificateRevocationLists.Count > 0)
			{
				foreach (PdfCertificateRevocationList crl in validationInfo.CertificateRevocationLists)
				{
					archival.CertificateRevocationLists.Add(crl.RawDataUnsafe);
				}
			}
			// OCSP
			if (validationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
			{
				foreach (PdfOnlineCertificateStatusProtocolResponse ocspResponse in validationInfo.OnlineCertificateStatusProtocolResponses)
				{
					archival.OnlineCertificateStatusProtocolResponses.Add(ocspResponse.RawDataUnsafe);
				}
			}

			return archival;
		}

		void VerifyIdNotNull()
		{
			if (Id == null)
			{
				// The message names both members a derived class must override when it supplies no
				// digital id.
				throw new NotImplementedException(Messages.DerivedClassMustOverride(typeof(PdfSigner), "'" + nameof(EstimatedSignatureContentsLength) + "' property", "'" + nameof(ComputeSignature) + "' method"));
			}
		}

		static void VerifySignatureFormat(PdfSignatureFormat signatureFormat, PdfSignatureLevel signatureLevel)
		{
			// With no level, PKCS7_SHA1, PKCS7 and CAdES are accepted; at any PAdES level only
			// CAdES passes.
			if (signatureLevel == PdfSignatureLevel.None)
			{
				switch (signatureFormat)
				{
					case PdfSignatureFormat.PKCS7_SHA1: return;
					case PdfSignatureFormat.PKCS7: return;
					// See ETSI TS 103 173 V2.2.1 (2013-06) at https://www.etsi.org/deliver/etsi_ts/103100_103199/103173/02.02.01_60/ts_103173v020201p.pdf#page=18
					case PdfSignatureFormat.CAdES: return;
				}

				throw new InvalidOperationException($"{nameof(PdfSigner)}.{nameof(SignatureFormat)} must be either {nameof(PdfSignatureFormat)}.{nameof(PdfSignatureFormat.PKCS7)}, {nameof(PdfSignatureFormat)}.{nameof(PdfSignatureFormat.PKCS7_SHA1)} or {nameof(PdfSignatureFormat)}.{nameof(PdfSignatureFormat.CAdES)}.");
			}

			if (signatureFormat != PdfSignatureFormat.CAdES)
			{
				throw new InvalidOperationException($"{nameof(PdfSigner)}.{nameof(SignatureFormat)} must be {nameof(PdfSignatureFormat)}.{nameof(PdfSignatureFormat.CAdES)} because {nameof(PdfSigner)}.{nameof(SignatureLevel)} is {nameof(PdfSignatureLevel)}.{nameof(PdfSignatureLevel.PAdES_B_B)} or higher. See item l) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
			}
		}

		static void VerifyTimestamper(PdfTimestamper timestamper, PdfSignatureLevel signatureLevel)
		{
			// At PAdES B-T or higher the timestamper cannot be null, so the level must be lowered
			// before the timestamper is cleared.
			if (signatureLevel >= PdfSignatureLevel.PAdES_B_T && timestamper == null)
			{
				throw new InvalidOperationException($"{nameof(PdfSigner)}.{nameof(Timestamper)} cannot be null because {nameof(PdfSigner)}.{nameof(SignatureLevel)} is {nameof(PdfSignatureLevel)}.{nameof(PdfSignatureLevel.PAdES_B_T)} or higher. See item n) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
			}
		}

		static void VerifyValidationInfo(PdfSignatureValidationInfo validationInfo, PdfSignatureLevel signatureLevel)
		{
			if (signatureLevel >= PdfSignatureLevel.PAdES_B_B && validationInfo != null)
			{
				if (validationInfo.CertificateRevocationLists.Count > 0 || validationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
				{
					throw new InvalidOperationException($"{nameof(PdfSigner)}.{nameof(ValidationInfo)} cannot contain any CRL or OCSP response because {nameof(PdfSigner)}.{nameof(SignatureLevel)} is {nameof(PdfSignatureLevel)}.{nameof(PdfSignatureLevel.PAdES_B_B)} or higher. CRLs and OCSP responses are added to the signature as a value of 'adbe-revocationInfoArchival' signed attribute. See part 'not listed in table 1 shall not be present' on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=18.");
				}
			}
		}

		static void VerifySignaturePolicyIdentifierAndReason(PdfSignaturePolicyIdentifier signaturePolicyIdentifier, string reason, PdfSignatureLevel signatureLevel)
		{
			// Below PAdES B-B, both a policy identifier and a reason may be set.
			if (signatureLevel >= PdfSignatureLevel.PAdES_B_B && signaturePolicyIdentifier != null && reason != null)
			{
				throw new InvalidOperationException($"{nameof(PdfSigner)}.{nameof(SignaturePolicyIdentifier)} and {nameof(PdfSigner)}.{nameof(Reason)} cannot both be specified because {nameof(PdfSigner)}.{nameof(SignatureLevel)} is {nameof(PdfSignatureLevel)}.{nameof(PdfSignatureLevel.PAdES_B_B)} or higher. See item m) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
			}
		}

		static void VerifyDate(DateTimeOffset? date, PdfSignatureLevel signatureLevel)
		{
			if (signatureLevel >= PdfSignatureLevel.PAdES_B_B && date == null)
			{
				throw new InvalidOperationException($"{nameof(PdfSigner)}.{nameof(Date)} cannot be null because {nameof(PdfSigner)}.{nameof(SignatureLevel)} is {nameof(PdfSignatureLevel)}.{nameof(PdfSignatureLevel.PAdES_B_B)} or higher. See item g) on page https://www.etsi.org/deliver/etsi_en/319100_319199/31914201/01.01.01_60/en_31914201v010101p.pdf#page=21.");
			}
		}

		void VerifySignatureLevel(PdfSignatureLevel value)
		{
			// Checks the current values against the proposed level before it is stored; the first
			// failing check throws and the level stays unchanged.
			VerifySignatureFormat(this.signatureFormat, value);
			VerifyDate(this.date, value);
			VerifySignaturePolicyIdentifierAndReason(this.signaturePolicyIdentifier, this.reason, value);
			VerifyValidationInfo(this.validationInfo, value);
			VerifyTimestamper(this.timestamper, value);
		}

		#region IPdfSigner
		/// <summary>
		/// The interface members forward to the class's own members, so overrides of the virtual
		/// ComputeSignature apply through the interface too.
		/// </summary>
		PdfSignature IPdfSigner.InitializeSignature(PdfSignatureField field)
		{
			return InitializeSignature(field);
		}

		PdfVersion IPdfSigner.GetPdfVersion(PdfSignatureField field, out PdfName developerExtensionsKey, out int extensionLevel)
		{
			return GetPdfVersion(field, out developerExtensionsKey, out extensionLevel);
		}

		byte[] IPdfSigner.ComputeSignature(Stream pdfFileStream)
		{
			return ComputeSignature(pdfFileStream);
		}
        #endregion
    }
}
