/*
 * Client contract that sends OCSP request bytes to a URL and returns the response bytes.
 */
namespace RalsaLin.Cryptography.X509.Transports {
	internal interface IOnlineCertificateStatusProtocolClient {
		#region Methods
		byte[] GetOnlineCertificateStatusProtocolResponse(string url, byte[] onlineCertificateStatusProtocolRequestBytes);
		#endregion
	}
}
