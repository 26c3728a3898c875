/*
 * Chooses whether a zlib stream compresses or decompresses its data.
 */
namespace External.Zip.Internal.Zlib {

	internal enum CompressionMode {
		Compress,
		Decompress,
	}

}
