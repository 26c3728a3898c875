namespace RalsaLin.Office.Document.Security
{
	using System;
	using System.Diagnostics;
	using System.Linq;
	using System.Security.Cryptography.X509Certificates;
	using Interop.Office.Cryptography;
	using Interop.Office.Cryptography.X509;

	public class Certificate : IDigitalId
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CertificateData data;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int publicKeySize;

		/// <summary>
		/// Creates an instance of a <see cref="Certificate"/> class that
		/// represents data of an X.509 certificate from a certificate file.
		/// </summary>
		/// <param name="fileName">A full path to a certificate file.
		/// Must not be <see langword="null"/>.</param>
		/// <exception cref="ArgumentNullException"><paramref name="fileName"/> is
		///	<see langword="null"/></exception>
		public Certificate(string fileName) : this(fileName, "fileName")
		{
		}

		/// <summary>
		/// Constructs a new instance with the specified raw data.
		/// </summary>
		/// <param name="rawData">An array of bytes representing raw data. Must not be <see langword="null"/>.</param>
		/// <exception cref="ArgumentNullException"><paramref name="rawData"/> is <see langword="null"/></exception>
		internal Certificate(byte[] rawData)
			: this(rawData, "rawData")
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal object Source
		{
			get;
		}

		/// <summary>
		/// Creates an instance of a <see cref="Certificate"/> class that
		/// represents data of a specified X.509 certificate.
		/// </summary>
		/// <param name="source">A certificate used to create the <see cref="Certificate"/> instance.
		///	Must be an implementation of a `X509Certificate2`.</param>
		/// <exception cref="ArgumentNullException"><paramref name="source"/> is
		///	<see langword="null"/></exception>
		/// <exception cref="ArgumentException"><paramref name="source"/> is not an implementation of the
		/// <see cref="X509Certificate2"/> class.</exception>
		public Certificate(object source)
			: this(VerifySource(source), "source")
		{
		}

		private Certificate(object source, string sourceParamName)
		{
			// Every public path ends here, so Source is never null for them; the parameter name
			// passed in is the one reported in the exception.
			this.Source = source ?? throw new ArgumentNullException(sourceParamName);
		}

		internal Certificate(CertificateData certificateData)
		{
			data = certificateData;
			// For instances built from parsed data, Source holds the raw bytes rather than an
			// X509Certificate2.
			Source = certificateData.RawData;
		}

		private static object VerifySource(object source)
		{
			if (!(source is X509Certificate2))
			{
				throw new ArgumentException(
					"The certificate source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 type.",
					"source");
			}

			return source;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal CertificateData Data
		{
			get
			{
				if (this.data == null)
				{
					// The certificate data is fetched from the crypto service on first use and
					// cached; an instance built from CertificateData skips this call.
					data = DigitalSignatureSaveOptions.DocumentCryptoService.Default.GetCertificateData(this);
				}

				return this.data;
			}
		}

		/// <summary>
		/// Gets the X.500 distinguished name of the subject that shall be
		/// referenced in a certificate.
		/// </summary>
		public string Subject => this.Data.Subject.Name;

		/// <summary>
		/// Gets the common name of the subject that shall be
		/// referenced in a certificate.
		/// </summary>
		public string SubjectCommonName => this.Data.Subject.GetAttributeValue("CN");

		/// <summary>
		/// Gets the public key size in bits.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int PublicKeySize
		{
			get
			{
				if (this.publicKeySize == 0)
				{
					// Zero means "not yet computed", so a service that returns zero is asked again
					// on every read.
					this.publicKeySize = DigitalSignatureSaveOptions.DocumentCryptoService.Default.GetPublicKeySize(this);
				}

				return this.publicKeySize;
			}
		}

		/// <summary>
		/// Gets a list of locations containing CRLs from which
		/// the certificate issuer distributes certificates.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string[] CrlDistributionPoints
		{
			get
			{
				// Each read asks the crypto service again; the result is not cached like Data.
				return this.Data.GetCrlDistributionPoints(
					DigitalSignatureSaveOptions.DocumentCryptoService.Default).Locations;
			}
		}

		/// <summary>
		/// Gets an array of issuer locations - a list of
		/// locations containing certificates issued
		/// by the certificate issuer.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string[] IssuerLocations
		{
			get
			{
				return this.Data.GetAuthorityInfoAccess(
					DigitalSignatureSaveOptions.DocumentCryptoService.Default).IssuerLocations;
			}
		}

		/// <summary>
		/// Gets an array of OCSP responder locations.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string[] OcspResponderLocations
		{
			get
			{
				return this.Data.GetAuthorityInfoAccess(
					DigitalSignatureSaveOptions.DocumentCryptoService.Default).OcspResponderLocations;
			}
		}

		/// <summary>
		/// Gets a timestamp provider location.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string AdobeTimestampLocation
		{
			get
			{
				return this.Data.GetAdobeTimestamp(
					DigitalSignatureSaveOptions.DocumentCryptoService.Default).Location;
			}
		}

		/// <summary>
		/// Returns a copy of the raw data of the certificate.
		/// </summary>
		public byte[] GetRawData()
		{
			// A copy is returned so callers cannot change the cached raw bytes.
			return (byte[])this.Data.RawData.Clone();
		}

		/// <summary>
		/// Provides a means of performing a value comparison between two
		/// <see cref="Certificate"/> objects.
		/// </summary>
		/// <param name="other">An object to compare with this object.</param>
		/// <returns>true if the current object is equal to the <paramref name="other"/> parameter;
		/// otherwise, false.</returns>
		public bool Equals(Certificate other)
		{
			// Equality and hashing both load Data, so comparing or hashing can trigger the crypto
			// service call.
			if (other == null)
			{
				return false;
			}

			return this.Data.Equals(other.Data);
		}

		/// <summary>
		/// Provides a means of performing a value comparison between if
		/// the object is a <see cref="Certificate"/> object and
		/// another <see cref="Certificate"/> object.
		/// </summary>
		/// <param name="obj">An object to compare with this object.</param>
		/// <returns>true if the current object is equal to the <paramref name="obj">obj</paramref> parameter,
		/// and if the object is the same type as this object; otherwise, false.</returns>
		public override bool Equals(object obj)
		{
			Certificate other = obj as Certificate;

			if (other == null)
			{
				return false;
			}

			return this.Equals(other);
		}

		/// <summary>
		/// Returns the hash code for this instance.
		/// </summary>
		/// <returns>A 32-bit signed integer hash code.</returns>
		public override int GetHashCode()
		{
			return this.Data.GetHashCode();
		}

		public override string ToString()
		{
			return this.Data.ToString();
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		object IDigitalId.Source => this.Source;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		object IDigitalId.Password => null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		X509KeyStorageFlags IDigitalId.KeyStorageFlags => X509KeyStorageFlags.DefaultKeySet;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IDigitalId.HasExternalPrivateKey => false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IDigitalId.HasExternalPublicKey => false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IDigitalId.GenerateDigestInfoForExternal => false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IDigitalId.IsExternalPrivateKeyForDelaySign => false;

		/// <summary>
		/// This identity only supports signing with a key held in the certificate itself, so the
		/// external signing hooks are not supported.
		/// </summary>
		byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
		{
			throw new NotSupportedException();
		}

		bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding)
		{
			throw new NotSupportedException();
		}
	}
}
