using System;
using System.Diagnostics;
using System.IO;
using External.Pdf.DigitalSignatures;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.Cms;
using RalsaLin.Office.Cryptography.X509;

namespace RalsaLin.Office.Document
{
	/// <summary>Specifies PDF digital signature save options.</summary>
	// Token: 0x02000303 RID: 771
	public class PdfDigitalSignatureSaveOptions : DigitalSignatureSaveOptions, IPdfDigitalSigner
	{
		/// <summary>Gets or sets a value indicating whether the signature should be stored in format suitable for <see href="https://wwwimages2.adobe.com/content/dam/acom/en/legal/documents/AdobeDigitalSignaturesPDF.pdf">adbe.pkcs7.detached</see> or <see href="https://standards.globalspec.com/std/14424507/etsi-ts-102-778-2 ">ETSI.CAdES.detached</see> sub-filter.</summary>
		/// <returns>If <b>true</b> then the signature will be stored in format suitable for <see href="https://standards.globalspec.com/std/14424507/etsi-ts-102-778-2">ETSI.CAdES.detached</see> sub-filter. If <b>false</b> then the signature will be stored in format suitable for <see href="https://wwwimages2.adobe.com/content/dam/acom/en/legal/documents/AdobeDigitalSignaturesPDF.pdf">adbe.pkcs7.detached</see> sub-filter.</returns>
		// Token: 0x170009B6 RID: 2486
		// (get) Token: 0x0600202A RID: 8234 RVA: 0x00067F1D File Offset: 0x0006611D
		// (set) Token: 0x0600202B RID: 8235 RVA: 0x00067F25 File Offset: 0x00066125
		public bool IsAdvancedElectronicSignature { get; set; }

		/// <summary>Gets or sets the location where the document is signed.</summary>
		/// <returns>Signing location.</returns>
		// Token: 0x170009B7 RID: 2487
		// (get) Token: 0x0600202C RID: 8236 RVA: 0x00067F2E File Offset: 0x0006612E
		// (set) Token: 0x0600202D RID: 8237 RVA: 0x00067F36 File Offset: 0x00066136
		public string Location { get; set; }

		/// <summary>Gets or sets the contact information of the signer.</summary>
		/// <returns>Signer's contact information.</returns>
		// Token: 0x170009B8 RID: 2488
		// (get) Token: 0x0600202E RID: 8238 RVA: 0x00067F3F File Offset: 0x0006613F
		// (set) Token: 0x0600202F RID: 8239 RVA: 0x00067F47 File Offset: 0x00066147
		public string ContactInfo { get; set; }

		/// <summary>Initializes a new instance of <see cref="T:RalsaLin.Office.Document.PdfDigitalSignatureSaveOptions" />.</summary>
		// Token: 0x06002030 RID: 8240 RVA: 0x00067F50 File Offset: 0x00066150
		public PdfDigitalSignatureSaveOptions()
		{
		}

		/// <summary>Initializes a new instance of <see cref="PdfDigitalSignatureSaveOptions"/> class from signer callbacks.</summary>
		/// <param name="signatureFormatFunc">Callback returning signature format suitable for <c>SubFilter</c> as defined in <c>PDF 32000-1:2008</c>. See also <see href="https://wwwimages2.adobe.com/content/dam/acom/en/legal/documents/AdobeDigitalSignaturesPDF.pdf">Adobe Acrobat Digital Signatures in PDF</see> and <see href="https://standards.globalspec.com/std/14424507/etsi-ts-102-778-2">ETSI TS 102 778-2</see> documents.</param>
		/// <param name="estimatedSignatureLengthFunc">Callback returning estimated total length of signature value in bytes. This length is used to reserve space within resulting PDF file. <para/>For <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms">SignedCms</see>-based signatures estimated total length can be computed using <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.computesignature#system-security-cryptography-pkcs-signedcms-computesignature">SignedCms.ComputeSignature()</see> following by <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.encode#system-security-cryptography-pkcs-signedcms-encode">SignedCms.Encode()</see> and computation of <see cref="P:System.Array.Length"/> property. For <see href="https://docs.microsoft.com/en-us/dotnet/standard/security/generating-verifying-hashes">HashAlgorithm</see>-based signatures estimated signature length can be computed using the following formula: <c>hash length + modulus length + 128</c>.</param>
		/// <param name="computeSignatureFunc">Callback returning signature for a given document. <para/>For <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms">SignedCms</see>-based signatures it may be a sequence of <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.contentinfo">SignedCms.ContentInfo</see> assignment accepting hash of the document, <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.computesignature#system-security-cryptography-pkcs-signedcms-computesignature">SignedCms.ComputeSignature()</see> and <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.encode#system-security-cryptography-pkcs-signedcms-encode">SignedCms.Encode()</see> together with <see href="https://learn.microsoft.com/en-us/dotnet/api/system.array.copyto#system-array-copyto(system-array-system-array-system-int32-system-int32)">System.Array.CopyTo()</see> according to <see href="https://wwwimages2.adobe.com/content/dam/acom/en/legal/documents/AdobeDigitalSignaturesPDF.pdf">Adobe Acrobat Digital Signatures in PDF</see> and <see href="https://standards.globalspec.com/std/14424507/etsi-ts-102-778-2">ETSI TS 102 778-2 (PAdES)</see> documents requirements. For <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.rsa">RSA</see>-based signatures custom padding sequence may also be required according to the above mentioned documents.</param>
		// Token: 0x06002031 RID: 8241 RVA: 0x00067F58 File Offset: 0x00066158
		public static PdfDigitalSignatureSaveOptions FromSigner(Func<string> signatureFormatFunc, Func<int> estimatedSignatureLengthFunc, Func<Stream, byte[]> computeSignatureFunc)
		{
			return new PdfDigitalSignatureSaveOptions.ExternalPdfDigitalSignatureSaveOptions(signatureFormatFunc, estimatedSignatureLengthFunc, computeSignatureFunc);
		}

		// Token: 0x170009B9 RID: 2489
		// (get) Token: 0x06002032 RID: 8242 RVA: 0x00067F68 File Offset: 0x00066168
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CmsSigner CmsSigner
		{
			get
			{
				// The signer is built lazily and cached; OnDigitalIdReset clears it so a changed
				// digital ID rebuilds it.
				return this.cmsSigner ?? (this.cmsSigner = this.CreateCmsSigner());
			}
		}

		// Token: 0x170009BA RID: 2490
		// (get) Token: 0x06002033 RID: 8243 RVA: 0x00067F85 File Offset: 0x00066185
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool IsCustom
		{
			get
			{
				// Options created through FromSigner, or subclasses from other assemblies, count
				// as custom and always sign, even without a digital ID source.
				return this is PdfDigitalSignatureSaveOptions.ExternalPdfDigitalSignatureSaveOptions || this.GetType().Assembly != typeof(DigitalSignatureSaveOptions).Assembly;
			}
		}

		// Token: 0x170009BB RID: 2491
		// (get) Token: 0x06002034 RID: 8244 RVA: 0x00067FAF File Offset: 0x000661AF
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool ShouldSign
		{
			get
			{
				return this.IsCustom || base.DigitalIdSource != null;
			}
		}

		// Token: 0x170009BC RID: 2492
		// (get) Token: 0x06002035 RID: 8245 RVA: 0x00067FC4 File Offset: 0x000661C4
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected virtual string SubFilter
		{
			get
			{
				if (this.IsAdvancedElectronicSignature)
				{
					return "/ETSI.CAdES.detached";
				}
				return "/adbe.pkcs7.detached";
			}
		}

		// Token: 0x06002036 RID: 8246 RVA: 0x00067FDF File Offset: 0x000661DF
		private protected override void OnDigitalIdReset()
		{
			this.cmsSigner = null;
		}

		/// <summary>Returns estimated total length of signature value in bytes.</summary>
		/// <returns>Estimated total length of signature value in bytes.</returns>
		// Token: 0x170009BD RID: 2493
		// (get) Token: 0x06002037 RID: 8247 RVA: 0x00067FE8 File Offset: 0x000661E8
		protected virtual int EstimatedSignatureLength
		{
			get
			{
				// A fixed 128 bytes is added on top of the CMS estimate because this length
				// reserves space in the PDF before the signature exists. For example, a 4,000-byte
				// estimate reserves 4,128 bytes.
				return this.CmsSigner.EstimatedSignedCmsLength + 128;
			}
		}

		/// <summary>Returns signature for a given document. <para/>For <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms">SignedCms</see>-based signatures it combines <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.contentinfo">SignedCms.ContentInfo</see> assignment of the document hash, <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.computesignature#system-security-cryptography-pkcs-signedcms-computesignature">SignedCms.ComputeSignature()</see> and <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.pkcs.signedcms.encode#system-security-cryptography-pkcs-signedcms-encode">SignedCms.Encode()</see> together with <see href="https://learn.microsoft.com/en-us/dotnet/api/system.array.copyto#system-array-copyto(system-array-system-array-system-int32-system-int32)">System.Array.CopyTo()</see> method calls. For <see href="https://learn.microsoft.com/en-us/dotnet/api/system.security.cryptography.rsa">RSA</see>-based signatures custom padding sequence may also be required according to the above mentioned documents.</summary>
		/// <param name="pdfFile">Content of the document.</param>
		/// <returns>Signature value.</returns>
		// Token: 0x06002038 RID: 8248 RVA: 0x00067FFD File Offset: 0x000661FD
		protected virtual byte[] Sign(Stream pdfFile)
		{
			return DigitalSignatureSaveOptions.DocumentCryptoService.Default.GenerateCmsSignedData(this.CmsSigner, pdfFile, true);
		}

		// Token: 0x06002039 RID: 8249 RVA: 0x00068014 File Offset: 0x00066214
		private CmsSigner CreateCmsSigner()
		{
			CmsSigner cmsSigner = new CmsSigner
			{
				DigitalId = this,
				HashAlgorithm = "SHA256"
			};
			CertificateData certificateData = base.CertificateData;
			if (this.IsAdvancedElectronicSignature)
			{
				// This OID is the signing-certificate-v2 attribute, added only for the CAdES
				// sub-filter.
				cmsSigner.SignedAttributes.Add(new CryptoAttributeObject("1.2.840.113549.1.9.16.2.47", new byte[][]
				{
					DigitalSignatureSaveOptions.DocumentCryptoService.Default.GenerateEssSigningCertificateV2(certificateData, "SHA256", true)
				}));
			}
			// The serial number length is halved, which treats SerialNumber as a hex string with
			// two characters per byte.
			cmsSigner.EstimatedSignedCmsLength = cmsSigner.CalculateEstimatedSignedCmsLength(true, certificateData.RawData.Length, 0, certificateData.Issuer.Length, certificateData.SerialNumber.Length >> 1, certificateData.GetCmsSignatureValueLength(base.PublicKeySize));
			return cmsSigner;
		}

		// Token: 0x170009BE RID: 2494
		// (get) Token: 0x0600203A RID: 8250 RVA: 0x000680B7 File Offset: 0x000662B7
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string IPdfDigitalSigner.SubFilter
		{
			get
			{
				return this.SubFilter;
			}
		}

		// Token: 0x170009BF RID: 2495
		// (get) Token: 0x0600203B RID: 8251 RVA: 0x000680BF File Offset: 0x000662BF
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfDigitalSigner.EstimatedSignatureLength
		{
			get
			{
				return this.EstimatedSignatureLength;
			}
		}

		// Token: 0x0600203C RID: 8252 RVA: 0x000680C8 File Offset: 0x000662C8
		byte[] IPdfDigitalSigner.Sign(Stream data)
		{
			return this.Sign(data);
		}

		// Token: 0x04001028 RID: 4136
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private const int ESTIMATED_EXTRA_PADDING = 128;

		// Token: 0x04001029 RID: 4137
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CmsSigner cmsSigner;

		// Token: 0x0200152E RID: 5422
		private sealed class ExternalPdfDigitalSignatureSaveOptions : PdfDigitalSignatureSaveOptions
		{
			// Token: 0x06008E83 RID: 36483 RVA: 0x002B7CC0 File Offset: 0x002B5EC0
			internal ExternalPdfDigitalSignatureSaveOptions(Func<string> signatureFormatFunc, Func<int> estimatedSignatureLengthFunc, Func<Stream, byte[]> computeSignatureFunc)
			{
				// All three callbacks are required; a null one fails at construction rather than
				// during saving.
				if (signatureFormatFunc == null)
				{
					throw new ArgumentNullException("signatureFormatFunc");
				}
				if (estimatedSignatureLengthFunc == null)
				{
					throw new ArgumentNullException("estimatedSignatureLengthFunc");
				}
				if (computeSignatureFunc == null)
				{
					throw new ArgumentNullException("computeSignatureFunc");
				}
				this.signatureFormatFunc = signatureFormatFunc;
				this.estimatedSignatureLengthFunc = estimatedSignatureLengthFunc;
				this.computeSignatureFunc = computeSignatureFunc;
			}

			// Token: 0x1700206F RID: 8303
			// (get) Token: 0x06008E84 RID: 36484 RVA: 0x002B7CFC File Offset: 0x002B5EFC
			private protected override string SubFilter
			{
				get
				{
					// The callback is called twice, once for the error message and once for the
					// switch, so it should return the same value each time.
					string text = this.signatureFormatFunc();
					switch (this.signatureFormatFunc())
					{
						case "PKCS1":
							return "/adbe.x509.rsa_sha1";
						case "PKCS7":
							return "/adbe.pkcs7.detached";
						case "PKCS7_SHA1":
							return "/adbe.pkcs7.sha1";
						case "CAdES":
							return "/ETSI.CAdES.detached";
						default:
							throw new InvalidOperationException(string.Format("Signature format '{0}' is not supported.", text));
					}
				}
			}

			// Token: 0x17002070 RID: 8304
			// (get) Token: 0x06008E85 RID: 36485 RVA: 0x002B7D67 File Offset: 0x002B5F67
			protected override int EstimatedSignatureLength
			{
				get
				{
					return this.estimatedSignatureLengthFunc();
				}
			}

			// Token: 0x06008E86 RID: 36486 RVA: 0x002B7D74 File Offset: 0x002B5F74
			protected override byte[] Sign(Stream pdfFile)
			{
				return this.computeSignatureFunc(pdfFile);
			}

			private readonly Func<string> signatureFormatFunc;

			private readonly Func<int> estimatedSignatureLengthFunc;

			private readonly Func<Stream, byte[]> computeSignatureFunc;
		}
	}
}
