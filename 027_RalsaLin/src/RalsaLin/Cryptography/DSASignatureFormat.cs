/*
 * Chooses how a DSA signature is encoded: plain or standard.
 */
namespace RalsaLin.Cryptography {
	internal enum DSASignatureFormat {
		Plain,
		Standard
	}
}
