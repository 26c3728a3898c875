/*
 * Defines the OID strings of the certificate extensions that CertificateData finds by exact string
 * match, plus two more entries, and seals them into a repository. CertificateExtension.Oid looks a
 * value up here to get a friendly name. Values not listed fall back to an Oid whose name is its
 * own value.
 */
using System.Diagnostics.CodeAnalysis;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography.X509
{
	/// <summary>
	/// Provides the OIDs of the known X509 certificate extensions.
	/// </summary>
	internal static class CertificateExtensionOids
	{
		public const string AuthorityInfoAccess = "1.3.6.1.5.5.7.1.1";
		public const string CertificateAuthorityIssuers = "1.3.6.1.5.5.7.48.2";
		public const string Ocsp = "1.3.6.1.5.5.7.48.1";
		public const string CrlDistributionPoints = "2.5.29.31";
		public const string AdobeTimestamp = "1.2.840.113583.1.1.9.1";

		public static readonly OidRepository All = new OidRepository()
		{
			{ AuthorityInfoAccess, nameof(AuthorityInfoAccess) },
			{ CertificateAuthorityIssuers, nameof(CertificateAuthorityIssuers) },
			{ Ocsp, nameof(Ocsp) },
			{ CrlDistributionPoints, nameof(CrlDistributionPoints) },
			{ AdobeTimestamp, nameof(AdobeTimestamp) }
		}
		.Seal();
	}
}
