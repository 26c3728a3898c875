/*
 * Maps a FontFormat to a table order, to subsetting tag lists and to the file's version tag. It
 * also provides unchecked narrowing conversions and tag-to-string formatting. Each tag constant
 * packs four characters into a uint, first character in the high byte.
 */
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
{
	// Reference: https://www.microsoft.com/typography/otspec/recom.htm
	internal static class TrueTypeOpenConvert
	{
		private const uint bhed = 0x62686564; // 'bhed'
		private const uint CFF = 0x43464620; // 'CFF '
		private const uint cmap = 0x636D6170; // 'cmap'
		private const uint cvt = 0x63767420; // 'cvt '
		private const uint DSIG = 0x44534947; // 'DSIG'
		private const uint fpgm = 0x6670676D; // 'fpgm'
		private const uint gasp = 0x67617370; // 'gasp'
		private const uint glyf = 0x676C7966; // 'glyf'
		private const uint hdmx = 0x68646D78; // 'hdmx'
		private const uint head = 0x68656164; // 'head'
		private const uint hhea = 0x68686561; // 'hhea'
		private const uint hmtx = 0x686D7478; // 'hmtx'
		private const uint kern = 0x6B65726E; // 'kern'
		private const uint loca = 0x6C6F6361; // 'loca'
		private const uint LTSH = 0x4C545348; // 'LTSH'
		private const uint maxp = 0x6D617870; // 'maxp'
		private const uint name = 0x6E616D65; // 'name'
		private const uint OS_2 = 0x4F532F32; // 'OS/2'
		private const uint PCLT = 0x50434C54; // 'PCLT'
		private const uint post = 0x706F7374; // 'post'
		private const uint prep = 0x70726570; // 'prep'
		private const uint VDMX = 0x56444D58; // 'VDMX'

		/// <summary>
		/// The TrueType order holds 21 tags from head to DSIG; the OpenType order below holds 8.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly uint[] trueTypeOptimizedTableOrder = new uint[]
		{
			head, bhed, hhea, maxp, OS_2, hmtx, LTSH, VDMX, hdmx, cmap, fpgm, prep, cvt, loca, glyf, kern, name, post, gasp, PCLT, DSIG,
		};
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly uint[] openTypeOptimizedTableOrder = new uint[]
		{
			head, hhea, maxp, OS_2, name, cmap, post, CFF,
		};

		/// <summary>
		/// The shared static arrays themselves are returned, so a caller that casts one back and
		/// writes to it changes later results. Bitmap, BitmapApple and every other format give
		/// null.
		/// </summary>
		internal static IEnumerable<uint> GetOptimizedTableOrder(this FontFormat fontFormat)
		{
			switch (fontFormat)
			{
				case FontFormat.TrueType:
					return trueTypeOptimizedTableOrder;
				case FontFormat.OpenType:
					return openTypeOptimizedTableOrder;
				case FontFormat.Bitmap:
				case FontFormat.BitmapApple:
					return null;
				default:
					return null;
			}
		}

		/// <summary>
		/// Each pair is a tag and a flag. The flag is true for cmap, glyf, head, hhea, hmtx, loca
		/// and maxp, and false for cvt, fpgm, prep and OS/2.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly KeyValuePair<uint, bool>[] trueTypeSimpleFontPdfSubsetTableTags = new KeyValuePair<uint, bool>[]
		{
			new KeyValuePair<uint, bool>(cmap, true),
			new KeyValuePair<uint, bool>(glyf, true),
			new KeyValuePair<uint, bool>(head, true),
			new KeyValuePair<uint, bool>(hhea, true),
			new KeyValuePair<uint, bool>(hmtx, true),
			new KeyValuePair<uint, bool>(loca, true),
			new KeyValuePair<uint, bool>(maxp, true),
			new KeyValuePair<uint, bool>(cvt, false),
			new KeyValuePair<uint, bool>(fpgm, false),
			new KeyValuePair<uint, bool>(prep, false),
			new KeyValuePair<uint, bool>(OS_2, false),
		};
		/// <summary>
		/// This is the simple-font list without cmap: six tags flagged true and four false.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly KeyValuePair<uint, bool>[] trueTypePdfSubsetTableTags = new KeyValuePair<uint, bool>[]
		{
			new KeyValuePair<uint, bool>(glyf, true),
			new KeyValuePair<uint, bool>(head, true),
			new KeyValuePair<uint, bool>(hhea, true),
			new KeyValuePair<uint, bool>(hmtx, true),
			new KeyValuePair<uint, bool>(loca, true),
			new KeyValuePair<uint, bool>(maxp, true),
			new KeyValuePair<uint, bool>(cvt, false),
			new KeyValuePair<uint, bool>(fpgm, false),
			new KeyValuePair<uint, bool>(prep, false),
			new KeyValuePair<uint, bool>(OS_2, false),
		};
		/// <summary>
		/// CFF takes the place of glyf and loca: six tags are flagged true, and OS/2 is false.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly KeyValuePair<uint, bool>[] openTypePdfSubsetTableTags = new KeyValuePair<uint, bool>[]
		{
			new KeyValuePair<uint, bool>(CFF, true),
			new KeyValuePair<uint, bool>(cmap, true),
			new KeyValuePair<uint, bool>(head, true),
			new KeyValuePair<uint, bool>(hhea, true),
			new KeyValuePair<uint, bool>(hmtx, true),
			new KeyValuePair<uint, bool>(maxp, true),
			new KeyValuePair<uint, bool>(OS_2, false),
		};

		/// <summary>
		/// isSimpleFont only chooses between the two TrueType lists. Every format other than
		/// TrueType and OpenType returns null.
		/// </summary>
		internal static IEnumerable<KeyValuePair<uint, bool>> GetPdfSubsetTableTags(this FontFormat fontFormat, bool isSimpleFont)
		{
			switch (fontFormat)
			{
				case FontFormat.TrueType:
					return isSimpleFont ? trueTypeSimpleFontPdfSubsetTableTags : trueTypePdfSubsetTableTags;
				case FontFormat.OpenType:
					return openTypePdfSubsetTableTags;
				case FontFormat.Bitmap:
				default:
					return null;
			}
		}

		/// <summary>
		/// Any format other than OpenType or a collection, bitmap formats included, gets the
		/// 0x00010000 tag.
		/// </summary>
		internal static FontFileTag ToFontFileTag(this FontFormat fontFormat)
		{
			switch (fontFormat)
			{
				case FontFormat.TrueType:
					return FontFileTag._0x00010000;
				case FontFormat.OpenType:
					return FontFileTag.OTTO;
				case FontFormat.TrueTypeOpenCollection:
					return FontFileTag.ttcf;
				default: // Bitmap
					return FontFileTag._0x00010000;
			}
		}

		/// <summary>
		/// Keeps the low 16 bits without throwing, even in a checked context: 70000 becomes 4464
		/// and -1 becomes 65535.
		/// </summary>
		internal static ushort ToUInt16(int value)
		{
			return unchecked((ushort)value);
		}

		internal static ushort ToUInt16(uint value)
		{
			return unchecked((ushort)value);
		}

		/// <summary>
		/// The bits are reinterpreted, so 0xFFFFFFFF becomes -1.
		/// </summary>
		internal static int ToInt32(uint value)
		{
			return unchecked((int)value);
		}

		/// <summary>
		/// The upper 32 bits are dropped, so 0x100000005 becomes 5.
		/// </summary>
		internal static int ToInt32(long value)
		{
			return unchecked((int)value);
		}

		/// <summary>
		/// The low 32 bits are kept, so -1 becomes 4294967295.
		/// </summary>
		internal static uint ToUInt32(long value)
		{
			return unchecked((uint)value);
		}

		/// <summary>
		/// Bytes are read from most to least significant, each becoming the char with that code, so
		/// 0x68656164 gives "head".
		/// </summary>
		internal static string ToTagString(uint tag)
		{
			return new string(new char[] { unchecked((char)(byte)(tag >> 24)), unchecked((char)(byte)(tag >> 16)), unchecked((char)(byte)(tag >> 8)), unchecked((char)(byte)tag) });
		}
	}
}
