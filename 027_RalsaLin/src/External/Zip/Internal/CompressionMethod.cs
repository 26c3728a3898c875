/*
 * Values match ZIP method codes: 0 means stored, 8 means deflated.
 */
namespace External.Zip.Internal {
	internal enum CompressionMethod {
		None = 0,
		Deflate = 8
	}
}
