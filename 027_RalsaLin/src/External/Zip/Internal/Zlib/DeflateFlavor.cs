/*
 * Deflate routine kinds: store only, fast matching, or slow matching.
 */
namespace External.Zip.Internal.Zlib {

	internal enum DeflateFlavor {
		Store,
		Fast,
		Slow,
	}

}
