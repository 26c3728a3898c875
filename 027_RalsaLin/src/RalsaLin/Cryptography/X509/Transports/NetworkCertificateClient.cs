/*
 * Singleton ICertificateClient that fetches certificate bytes from a URL. The scheme returned by
 * HttpUtility.GetScheme must be http or https, and such a URL gets a GET through
 * HttpUtility.GetResponse. Any other scheme, or a null one, throws InvalidOperationException.
 */
using System;

namespace RalsaLin.Cryptography.X509.Transports
{
	/// <summary>
	/// Provides a way to connect to the certificate data via the network.
	/// </summary>
	internal sealed class NetworkCertificateClient : ICertificateClient
	{
		#region Methods

		private NetworkCertificateClient() { }

		public byte[] GetCertificates(string url)
		{
			string? protocol = HttpUtility.GetScheme(url);

			if (protocol == "http" || protocol == "https")
			{
				return HttpUtility.GetResponse(url, "GET");
			}
			else
			{
				throw new InvalidOperationException($"Unknown protocol '{protocol}' in certificate URL '{url}'.");
			}
		}
		#endregion
		#region Properties

		public static readonly NetworkCertificateClient Instance = new NetworkCertificateClient();
		#endregion
	}
}
