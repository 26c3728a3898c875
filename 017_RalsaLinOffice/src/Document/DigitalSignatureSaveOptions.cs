using System;
using System.Diagnostics;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.X509;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document {
	/// <summary>
	/// Holds one certificate source at a time, either an object, raw bytes or a file path, plus the
	/// password, key storage flags, reason and visible signature used when signing a saved
	/// document.
	/// </summary>
	public abstract class DigitalSignatureSaveOptions : IDigitalId {
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Object certificate;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Byte[] certificateBytes;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private String certificatePath;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CertificateData certificateData;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Int32 publicKeySize;

		internal DigitalSignatureSaveOptions() {
		}

		/// <summary>
		/// Gets or sets certificate used to digitally sign the file.
		/// </summary>
		/// <value>
		/// Object of type <see cref="System.Security.Cryptography.X509Certificates.X509Certificate2"/>, <see cref="Byte[]"/> or <see cref="String"/>.
		/// </value>
		/// <remarks>
		/// Empty certificate or certificate with empty private key causes save verification to fail, therefore empty certificate is not created automatically.
		/// </remarks>
		public Object Certificate {
			get {
				return this.certificate;
			}
			set {
				// Clears the cached certificate data and key size first, so they are rebuilt from
				// the new source on next use.
				this.OnDigitalIdReset();
				// Setting one source clears the other two, so DigitalIdSource only ever sees the
				// value set last.
				this.certificateBytes = null;
				this.certificatePath = null;
				this.certificate = value;
			}
		}

		/// <summary>
		/// Gets or sets bytes of certificate used to digitally sign the file.
		/// </summary>
		/// <value>
		/// Bytes of certificate.
		/// </value>
		/// <remarks>
		/// Empty certificate or certificate with empty private key causes save verification to fail, therefore empty certificate is not created automatically.
		/// </remarks>
		public Byte[] CertificateBytes {
			get {
				return this.certificateBytes;
			}
			set {
				// Clears the cached values and the other two sources, for the same reason as the
				// Certificate setter.
				this.OnDigitalIdReset();
				this.certificate = null;
				this.certificatePath = null;
				this.certificateBytes = value;
			}
		}

		/// <summary>
		/// Gets or sets path of certificate file used to digitally sign the file.
		/// </summary>
		/// <value>
		/// Path of certificate file.
		/// </value>
		/// <remarks>
		/// Empty certificate or certificate with empty private key causes save verification to fail, therefore empty certificate is not created automatically.
		/// </remarks>
		public String CertificatePath {
			get {
				return this.certificatePath;
			}
			set {
				// Clears the cached values and the other two sources, for the same reason as the
				// Certificate setter.
				this.OnDigitalIdReset();
				this.certificate = null;
				this.certificateBytes = null;
				this.certificatePath = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether to use <see cref="System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.MachineKeySet"/> flag for loading certificate.
		/// </summary>
		/// <value>
		/// <b>true</b> to use <see cref="System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.MachineKeySet"/>; otherwise <see cref="System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.DefaultKeySet"/> is used.
		/// </value>
		public Boolean UseMachineKeySet { get; set; }

		/// <summary>
		/// Gets or sets password of certificate saved in a disk file.
		/// </summary>
		/// <value>
		/// The password to protect data.
		/// </value>
		public String CertificatePassword { get; set; }

		/// <summary>
		/// Gets or sets reason for signing the document.
		/// </summary>
		/// <value>
		/// Reason for signing the document.
		/// </value>
		public String Reason { get; set; }

		/// <summary>
		/// Gets or sets signature line shape.
		/// </summary>
		/// <value>
		/// Drawing element describing signature line shape, or <b>null</b> if not set.
		/// </value>
		/// <example>
		/// <code language="C#">
		/// DrawingEllipse signatureLine = new DrawingEllipse();
		/// signatureLine.LineStyle = DrawingLineStyle.None;
		/// signatureLine.FillColor = DrawingColor.Red;
		/// signatureLine.Width = 30;
		/// signatureLine.Height = 30;
		/// 
		/// PdfDigitalSignatureSaveOptions saveOptions = new PdfDigitalSignatureSaveOptions();
		/// saveOptions.SignatureLine = signatureLine;
		/// </code>
		/// <code language="VB">
		/// Dim signatureLine As DrawingEllipse = New DrawingEllipse()
		/// signatureLine.LineStyle = DrawingLineStyle.None
		/// signatureLine.FillColor = DrawingColor.Red
		/// signatureLine.Width = 30
		/// signatureLine.Height = 30
		/// 
		/// Dim saveOptions As PdfDigitalSignatureSaveOptions = New PdfDigitalSignatureSaveOptions()
		/// saveOptions.SignatureLine = signatureLine
		/// </code>
		/// </example>
		public DrawingElement SignatureLine { get; set; }

		/// <summary>
		/// Gets or sets drawing to be signed in PDF documents.
		/// </summary>
		/// <value>
		/// Drawing element describing drawing to be signed in PDF documents, or <b>null</b> if not set.
		/// </value>
		public DrawingElement Signature { get; set; }


		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Object IDigitalId.Source {
			get {
				return this.DigitalIdSource;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Object IDigitalId.Password {
			get {
				return this.CertificatePassword;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		X509KeyStorageFlags IDigitalId.KeyStorageFlags {
			get {
				// Maps the boolean onto exactly one of two flags and never combines them.
				if (!this.UseMachineKeySet) {
					return X509KeyStorageFlags.DefaultKeySet;
				} else {
					return X509KeyStorageFlags.MachineKeySet;
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IDigitalId.HasExternalPrivateKey {
			// The private key always comes from the certificate source, never from an external
			// signer.
			get {
				return false;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IDigitalId.HasExternalPublicKey {
			get {
				return false;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IDigitalId.GenerateDigestInfoForExternal {
			get {
				return false;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IDigitalId.IsExternalPrivateKeyForDelaySign {
			get {
				return false;
			}
		}

		/// <summary>
		/// Signing always uses the certificate's own key, so external hash signing is never reached
		/// here.
		/// </summary>
		Byte[] IDigitalId.ExternalSignHash(Byte[] hash, String hashAlgorithm, Object rsaSignaturePadding) {
			throw new NotSupportedException();
		}

		Boolean IDigitalId.ExternalVerifyHash(Byte[] hash, Byte[] signature, String hashAlgorithm, Object rsaSignaturePadding) {
			throw new NotSupportedException();
		}


		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected Object DigitalIdSource {
			get {
				// The order gives the object priority over the bytes and the bytes over the path;
				// the setters keep at most one of them non-null, and null is returned when none is
				// set.
				return this.certificate ?? this.certificateBytes ?? (Object)this.certificatePath;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected CertificateData CertificateData {
			get {
				if (this.certificateData == null) {
					// Loaded on first use and cached until OnDigitalIdReset clears it; a null
					// result leaves the field empty, so the service is asked again next time.
					this.certificateData = DocumentCryptoService.Default.GetCertificateData(this);
				}

				return this.certificateData;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected Int32 PublicKeySize {
			get {
				// Zero marks "not yet computed", so a service result of zero is fetched again on
				// every access.
				if (this.publicKeySize == 0) {
					this.publicKeySize = DocumentCryptoService.Default.GetPublicKeySize(this);
				}

				return this.publicKeySize;
			}
		}

		/// <summary>
		/// Derived classes that cache more certificate-dependent values should override this and
		/// call the base, so those values are dropped when the source changes.
		/// </summary>
		private protected virtual void OnDigitalIdReset() {
			this.certificateData = null;
			this.publicKeySize = 0;
		}


		/// <summary>
		/// Tries the default crypto services in turn and raises its own exception when none of them
		/// can carry out an operation.
		/// </summary>
		internal sealed class DocumentCryptoService : CryptoService.CompositeCryptoService {
			internal DocumentCryptoService(CryptoService[] cryptoServices)
				: base(cryptoServices) {
			}

			protected override Exception CreateOperationNotAvailableException(CryptoService[] cryptoServices) {
				return new DocumentCryptoServiceOperationNotAvailableException(cryptoServices);
			}

			public static readonly CryptoService Default = new DocumentCryptoService(CryptoService.DefaultInstances);
		}

		private sealed class DocumentCryptoServiceOperationNotAvailableException : InvalidOperationException {
			internal DocumentCryptoServiceOperationNotAvailableException(CryptoService[] cryptoServices)
				: base(CreateMessage(cryptoServices)) {
				// Takes the help link from the first service only; the array is assumed to be
				// non-empty.
				this.HelpLink = cryptoServices[0].HelpLink;
			}

			private static String CreateMessage(CryptoService[] cryptoServices) {
				// Lists every candidate package with its help link, for example "'A' (linkA), 'B'
				// (linkB)".
				String nugetPackages = Messages.Join(cryptoServices.Select(cryptoService => $"'{cryptoService.Name}' ({cryptoService.HelpLink})"), ", ", false);

				return $"NuGet package assembly {nugetPackages} was not found. This assembly is required for PDF digital signature. Either make sure that .NET runtime is able to locate any of the required assemblies (https://docs.microsoft.com/en-us/dotnet/core/dependency-loading/default-probing) or derive from '{(typeof(PdfDigitalSignatureSaveOptions).FullName)}' class and implement 'Sign' method.";
			}
		}
	}
}
