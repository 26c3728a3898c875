/*
 * Result of a crypto service call; NotSupported is 0, so it is the default.
 */
namespace RalsaLin.Cryptography {
	internal enum CryptoServiceOperationStatus {
		NotSupported = 0,
		NotAvailable,
		Error,
		Success
	}
}
