using System;
using System.Diagnostics;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography.Adobe;

namespace RalsaLin.Cryptography.X509
{
	/// <summary>
	/// Encapsulates an X509 certificate data.
	/// </summary>
	internal sealed class CertificateData : IEquatable<CertificateData>
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="CertificateData"/> class.
		/// </summary>
		/// <param name="subject">The name of subject of this <see cref="CertificateData"/>.</param>
		/// <param name="issuer">The name of issuer of this <see cref="CertificateData"/>.</param>
		/// <param name="serialNumber">The serial number of this <see cref="CertificateData"/>.</param>
		/// <param name="notBefore">The beginning of validation period of this <see cref="CertificateData"/>.</param>
		/// <param name="notAfter">The end of validation period of this <see cref="CertificateData"/>.</param>
		/// <param name="publicKeyType">The type of public key of this <see cref="CertificateData"/>.</param>
		/// <param name="extensions">The collection of certificate extensions of this <see cref="CertificateData"/>.</param>
		/// <param name="rawData">The encoded value of this <see cref="CertificateData"/>.</param>
		internal CertificateData(CertificateName subject, CertificateName issuer, string serialNumber, DateTime notBefore, DateTime notAfter, Oid publicKeyType, CertificateExtension[] extensions, byte[] rawData)
		{
			Subject = subject;
			Issuer = issuer;
			SerialNumber = serialNumber;
			NotBefore = notBefore;
			NotAfter = notAfter;
			PublicKeyType = publicKeyType;
			Extensions = extensions;
			RawData = rawData;
		}
		#endregion

		#region Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string thumbprint;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CrlDistributionPointsExtension crlDistributionPoints;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private AuthorityInfoAccessExtension authorityInfoAccess;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TimestampExtension adobeTimestamp;
		#endregion

		#region Properties

		/// <summary>
		/// Gets the name of subject of this <see cref="CertificateData"/>.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public CertificateName Subject { get; }

		/// <summary>
		/// Gets the name of issuer of this <see cref="CertificateData"/>.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public CertificateName Issuer { get; }

		/// <summary>
		/// Gets the serial number of this <see cref="CertificateData"/>.
		/// </summary>
		public string SerialNumber { get; }

		/// <summary>
		/// Gets the beginning of validation period of this <see cref="CertificateData"/>.
		/// </summary>
		public DateTime NotBefore { get; }

		/// <summary>
		/// Gets the end of validation period of this <see cref="CertificateData"/>.
		/// </summary>
		public DateTime NotAfter { get; }

		/// <summary>
		/// Gets the type of public key of this <see cref="CertificateData"/>.
		/// </summary>
		public Oid PublicKeyType { get; }

		/// <summary>
		/// Gets the collection of certificate extensions of this <see cref="CertificateData"/>.
		/// </summary>
		public CertificateExtension[] Extensions { get; }

		/// <summary>
		/// Gets the encoded value of this <see cref="CertificateData"/>.
		/// </summary>
		public byte[] RawData { get; }

		/// <summary>
		/// Gets the thumbprint of this <see cref="CertificateData"/>.
		/// </summary>
		public string Thumbprint
		{
			// The SHA-1 hex is computed lazily and cached. A race between threads only repeats the
			// same calculation.
			get
			{
				if (thumbprint == null)
					thumbprint = BitConverter.ToString(HashAlgorithmOids.ComputeHash("SHA1", RawData)).Replace("-", string.Empty);
				return thumbprint;
			}
		}

		/// <summary>
		/// Gets the Certificate Revocation List Distribution Points extension of this <see cref="CertificateData"/>.
		/// </summary>
		public CrlDistributionPointsExtension GetCrlDistributionPoints(CryptoService cryptoService)
		{
			// Each extension is decoded at most once per instance and then cached. When the
			// extension is absent, None is cached instead of null.
			if (crlDistributionPoints == null)
			{
				int results = IndexOfExtension(CertificateExtensionOids.CrlDistributionPoints);

				if (results >= 0)
					crlDistributionPoints = (CrlDistributionPointsExtension) cryptoService.DecodeAsn(Extensions[results].RawData, typeof(CrlDistributionPointsExtension));
				else
					crlDistributionPoints = CrlDistributionPointsExtension.None;
			}

			return crlDistributionPoints;
		}

		/// <summary>
		/// Gets the Authority Info Access extension of this <see cref="CertificateData"/>.
		/// </summary>
		public AuthorityInfoAccessExtension GetAuthorityInfoAccess(CryptoService cryptoService)
		{
			if (authorityInfoAccess == null)
			{
				int results = IndexOfExtension(CertificateExtensionOids.AuthorityInfoAccess);

				if (results >= 0)
					authorityInfoAccess = (AuthorityInfoAccessExtension) cryptoService.DecodeAsn(Extensions[results].RawData, typeof(AuthorityInfoAccessExtension));
				else
					authorityInfoAccess = AuthorityInfoAccessExtension.None;
			}

			return authorityInfoAccess;
		}

		public TimestampExtension GetAdobeTimestamp(CryptoService cryptoService)
		{
			if (adobeTimestamp == null)
			{
				int results = IndexOfExtension(CertificateExtensionOids.AdobeTimestamp);

				if (results >= 0)
					adobeTimestamp = (TimestampExtension) cryptoService.DecodeAsn(Extensions[results].RawData, typeof(TimestampExtension));
				else
					adobeTimestamp = TimestampExtension.None;
			}

			return adobeTimestamp;
		}

		/// <summary>
		/// Gets the size of the raw signature value of this <see cref="CertificateData"/>.
		/// </summary>
		public int GetRawSignatureValueLength(int publicKeySize)
		{
			// The estimates depend on the key type. RSA signatures are the key size in bytes, for
			// example 2048 bits gives 256. ECDSA uses ceil(bits/4) rounded to an even number, for
			// example 256 bits gives 64. DSA gets 40 bytes plus extra for keys over 1024 bits.
			// Unknown key types get a generous 512 bytes.
			switch (PublicKeyType.Value)
			{
				case "1.2.840.113549.1.1.1":
					return publicKeySize / 8;

				case "1.2.840.10045.2.1":
					int length = (int) Math.Ceiling(publicKeySize / 4.0);
					if (length % 2 == 1) length++; // Round up to an even integer
					return length;

				case "1.2.840.10040.4.1":
					return 40 + (publicKeySize <= 1024 ? 0 : (publicKeySize / 128));

				default:
					return 64 << 3;
			}
		}

		public int GetCmsSignatureValueLength(int publicKeySize)
		{
			int cmsSignatureValueLength = GetRawSignatureValueLength(publicKeySize);
			switch (PublicKeyType.Value)
			{
				case "1.2.840.10045.2.1":
				case "1.2.840.10040.4.1":
					// This value is the DER SEQUENCE and INTEGER overhead around r and s. Both
					// ECDSA and DSA wrap their signature this way.
					cmsSignatureValueLength += 8; // The length of Ecdsa-Sig-Value sequence
					break;
			}
			return cmsSignatureValueLength;
		}

		private int IndexOfExtension(string oid)
		{
			for (int i = 0; i < Extensions.Length; ++i)
			{
				if (Extensions[i].oidValue == oid)
					return i;
			}

			return -1;
		}

		/// <summary>
		/// Gets whether the specified <see cref="CertificateData"/> object is equal to this certificate.
		/// </summary>
		public bool Equals(CertificateData other)
		{
			// Two certificates are equal when they have the same issuer and serial number, not the
			// same bytes.
			return other != null && Issuer.Equals(other.Issuer) && SerialNumber == other.SerialNumber;
		}

		public override bool Equals(object? obj)
		{
			return obj is CertificateData data && Equals(data);
		}

		public override int GetHashCode()
		{
			// The hash uses the thumbprint while equality uses issuer and serial, so two
			// certificates that are equal only by issuer and serial can hash differently.
			return Thumbprint.GetHashCode();
		}

		public override string? ToString() => $"{nameof(Subject)}: {Subject}, {nameof(Issuer)}: {Issuer}, {nameof(SerialNumber)}: {SerialNumber}";
		#endregion
	}
}
