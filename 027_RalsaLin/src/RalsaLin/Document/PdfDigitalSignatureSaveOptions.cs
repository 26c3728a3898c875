/*
 * Supplies PDF signing options in the form the PDF writer's signer interface expects: a SubFilter
 * name, a byte estimate to reserve for the signature, and a Sign call over the file stream. The
 * built-in path lazily builds a SHA-256 CMS signer from the certificate and caches it until the
 * digital ID is reset. FromSigner returns a private subclass that forwards all three members to
 * caller-supplied functions.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Cryptography;
using RalsaLin.Cryptography.Cms;
using RalsaLin.Cryptography.X509;

namespace RalsaLin.Document
{
	public class PdfDigitalSignatureSaveOptions : DigitalSignatureSaveOptions, External.Pdf.DigitalSignatures.IPdfDigitalSigner
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private const int ESTIMATED_EXTRA_PADDING = 128;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CmsSigner cmsSigner;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool ShouldSign
		{
			get
			{
				// Custom subclasses always sign; the built-in options sign only once a
				// DigitalIdSource is set.
				if (!IsCustom)
				{
					return DigitalIdSource != null;
				}
				return true;
			}
		}

		public bool IsAdvancedElectronicSignature { get; set; }

		public string Location { get; set; }

		public string ContactInfo { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CmsSigner CmsSigner => cmsSigner ?? (cmsSigner = CreateCmsSigner());

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool IsCustom
		{
			get
			{
				// Counts as custom when it is the external-signer subclass or any subclass
				// declared outside the assembly of DigitalSignatureSaveOptions.
				if (!(this is ExternalPdfDigitalSignatureSaveOptions))
				{
					return GetType().Assembly != typeof(DigitalSignatureSaveOptions).Assembly;
				}
				return true;
			}
		}

		public PdfDigitalSignatureSaveOptions()
		{
		}

		public static PdfDigitalSignatureSaveOptions FromSigner(Func<string> signatureFormatFunc, Func<int> estimatedSignatureLengthFunc, Func<Stream, byte[]> computeSignatureFunc)
		{
			return new ExternalPdfDigitalSignatureSaveOptions(signatureFormatFunc, estimatedSignatureLengthFunc, computeSignatureFunc);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected virtual string SubFilter
		{
			get
			{
				// Advanced electronic signatures use the CAdES SubFilter; all others use detached
				// PKCS#7.
				if (IsAdvancedElectronicSignature)
				{
					return "/ETSI.CAdES.detached";
				}
				return "/adbe.pkcs7.detached";
			}
		}

		private protected override void OnDigitalIdReset()
		{
			// Dropping the cached signer makes the next use rebuild it from the new certificate.
			cmsSigner = null;
		}

		/// <summary>
		/// An estimated CMS length of 5000 bytes reserves 5128.
		/// </summary>
		protected virtual int EstimatedSignatureLength => CmsSigner.EstimatedSignedCmsLength + ESTIMATED_EXTRA_PADDING;

		protected virtual byte[] Sign(Stream pdfFile)
		{
			return DigitalSignatureSaveOptions.DocumentCryptoService.Default.GenerateCmsSignedData(CmsSigner, pdfFile, true);
		}

		private CmsSigner CreateCmsSigner()
		{
			CmsSigner cmsSigner = new CmsSigner
			{
				DigitalId = this,
				HashAlgorithm = "SHA256"
			};
			CertificateData certificateData = CertificateData;
			if (IsAdvancedElectronicSignature)
			{
				var cryptoAttributeObjectCollection = cmsSigner.SignedAttributes;
				string value = "1.2.840.113549.1.9.16.2.47";
				// Adds one signed attribute whose single value is produced by
				// GenerateEssSigningCertificateV2 using the certificate and SHA256.
				byte[][] values = new byte[1][] { DigitalSignatureSaveOptions.DocumentCryptoService.Default.GenerateEssSigningCertificateV2(certificateData, "SHA256", true) };
				cryptoAttributeObjectCollection.Add(new CryptoAttributeObject(value, values));
			}
			// The estimate is computed from the certificate's sizes; the serial number length is
			// halved, so a 32-character serial counts as 16.
			cmsSigner.EstimatedSignedCmsLength = cmsSigner.CalculateEstimatedSignedCmsLength(true, certificateData.RawData.Length, 0, certificateData.Issuer.Length, certificateData.SerialNumber.Length / 2, certificateData.GetCmsSignatureValueLength(PublicKeySize));
			return cmsSigner;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string External.Pdf.DigitalSignatures.IPdfDigitalSigner.SubFilter => SubFilter;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int External.Pdf.DigitalSignatures.IPdfDigitalSigner.EstimatedSignatureLength => EstimatedSignatureLength;

		byte[] External.Pdf.DigitalSignatures.IPdfDigitalSigner.Sign(Stream data)
		{
			return Sign(data);
		}

		private sealed class ExternalPdfDigitalSignatureSaveOptions : PdfDigitalSignatureSaveOptions
		{
			private readonly Func<string> signatureFormatFunc;

			private readonly Func<int> estimatedSignatureLengthFunc;

			private readonly Func<Stream, byte[]> computeSignatureFunc;

			internal ExternalPdfDigitalSignatureSaveOptions(Func<string> signatureFormatFunc, Func<int> estimatedSignatureLengthFunc, Func<Stream, byte[]> computeSignatureFunc)
			{
				// All three functions are required and are checked here, not when they are first
				// called.
				this.signatureFormatFunc = signatureFormatFunc ?? throw new ArgumentNullException(nameof(signatureFormatFunc));
				this.estimatedSignatureLengthFunc = estimatedSignatureLengthFunc ?? throw new ArgumentNullException(nameof(estimatedSignatureLengthFunc));
				this.computeSignatureFunc = computeSignatureFunc ?? throw new ArgumentNullException(nameof(computeSignatureFunc));
			}

			private protected override string SubFilter
			{
				get
				{
					string signatureFormat = signatureFormatFunc();
					// Names match case-sensitively; any other value throws
					// InvalidOperationException.
					switch (signatureFormatFunc())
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
							throw new InvalidOperationException(string.Format("Signature format '{0}' is not supported.", signatureFormat));
					}
				}
			}

			/// <summary>
			/// The function is called on every read, with no caching.
			/// </summary>
			protected override int EstimatedSignatureLength => estimatedSignatureLengthFunc();

			protected override byte[] Sign(Stream pdfFile)
			{
				return computeSignatureFunc(pdfFile);
			}
		}
	}
}
