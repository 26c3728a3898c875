/*
 * Flush modes for deflate calls, ranging from None (0) up to Finish.
 */
namespace External.Zip.Internal.Zlib {

	internal enum FlushType {
		None = 0,
		Partial,
		Sync,
		Full,
		Finish,
	}

}
