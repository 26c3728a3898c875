/*
 * Singleton ICertificateRevocationListClient that downloads a CRL's bytes. Only http and https
 * URLs, judged by the scheme HttpUtility.GetScheme returns, are fetched with a GET through
 * HttpUtility.GetResponse.
 */
using System;

namespace RalsaLin.Cryptography.X509.Transports
{
	/// <summary>
	/// Provides a way to connect to the Certificate Revocation List (CRL) via the network.
	/// </summary>
	internal sealed class NetworkCertificateRevocationListClient : ICertificateRevocationListClient
	{
		#region Methods

		private NetworkCertificateRevocationListClient() { }

		public byte[] GetCertificateRevocationList(string url)
		{
			string? protocol = HttpUtility.GetScheme(url);

			if (protocol == "http" || protocol == "https")
			{
				return HttpUtility.GetResponse(url, "GET");
			}
			else
			{
				// A null or unrecognised scheme ends here, and the message names both the scheme
				// and the URL.
				throw new InvalidOperationException($"Unknown protocol '{protocol}' in Certificate Revocation List (CRL) URL '{url}'.");
			}
		}
		#endregion

		#region Properties

		public static readonly NetworkCertificateRevocationListClient Instance = new NetworkCertificateRevocationListClient();
		#endregion
	}
}
