/*
 * Client contract that returns certificate revocation list bytes for a given URL.
 */
namespace RalsaLin.Cryptography.X509.Transports {
	internal interface ICertificateRevocationListClient {
		#region Methods
		byte[] GetCertificateRevocationList(string url);
		#endregion
	}
}
