/*
 * Deflate strategy; Default is 0, and HuffmanOnly is 2.
 */
namespace External.Zip.Internal.Zlib {

	internal enum CompressionStrategy {
		Default = 0,
		Filtered = 1,
		HuffmanOnly = 2,
	}

}
