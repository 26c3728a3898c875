/*
 * Client contract that returns certificate bytes fetched for a given URL.
 */
namespace RalsaLin.Cryptography.X509.Transports {
	internal interface ICertificateClient {
		#region Methods
		byte[] GetCertificates(string url);
		#endregion
	}
}
