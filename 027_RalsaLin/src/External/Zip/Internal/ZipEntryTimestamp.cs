/*
 * Bit flags that can be combined, for example DOS | Unix gives 5.
 */
using System;

namespace External.Zip.Internal {
	[Flags]
	internal enum ZipEntryTimestamp {
		None = 0,
		DOS = 0x1,
		Windows = 0x2,
		Unix = 0x4,
		InfoZip1 = 0x8
	}
}
