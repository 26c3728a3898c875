/*
 * Tells a cipher routine whether it should encrypt or decrypt data.
 */
namespace External.Zip.Internal {
	internal enum CryptoMode {
		Encrypt,
		Decrypt
	}
}
