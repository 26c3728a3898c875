/*
 * Values 0 to 4 are the PNG filter types; PaethPre implicitly takes 5.
 */
namespace RalsaLin.Compression {
	internal enum PngFilterType : byte {
		None = 0,
		Sub = 1,
		Up = 2,
		Average = 3,
		Paeth = 4,
		PaethPre,
	}
}
