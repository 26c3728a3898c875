/*
 * Holds one TIFF tag's field info, value count and raw value bytes.
 */
using BitMiracle.LibTiff.Classic;
namespace External.Tiff.Classic.Internal {
	internal struct TiffTagValue {
		public TiffFieldInfo info;
		public int count;
		public byte[] value;
	}
}
