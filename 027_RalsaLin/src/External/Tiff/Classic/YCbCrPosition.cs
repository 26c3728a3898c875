/*
 * Says where chroma samples sit: centered, or co-sited with luma.
 */
namespace External.Tiff.Classic {
	internal enum YCbCrPosition {
		CENTERED = 1,
		COSITED = 2
	}
}
