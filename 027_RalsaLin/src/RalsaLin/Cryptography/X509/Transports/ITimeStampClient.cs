/*
 * Client contract that turns time-stamp request bytes into response bytes.
 */
namespace RalsaLin.Cryptography.X509.Transports {
	internal interface ITimeStampClient {
		#region Methods
		byte[] GetTimeStampResponse(byte[] timeStampRequestBytes);
		#endregion
	}
}
