/*
 * Entry encryption kinds; the values 0, 1 and 4 are explicit and not contiguous.
 */
namespace External.Zip.Internal {
	internal enum EncryptionAlgorithm {
		None = 0,
		PkzipWeak = 1,
		Unsupported = 4,
	}
}
