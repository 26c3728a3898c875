/*
 * Chooses the stream wrapper format: ZLIB, raw DEFLATE or GZIP, with explicit values.
 */
namespace External.Zip.Internal.Zlib {

	internal enum ZlibStreamFlavor {
		ZLIB = 1950,
		DEFLATE = 1951,
		GZIP = 1952,
	}

}
