/*
 * Maps FontFormat values to fixed lists of table tags and to file tags, and provides narrowing
 * casts and a tag-to-text conversion. Table tags are 32-bit big-endian values of four ASCII
 * characters. Unsupported formats either hit Debug.Assert and return null or a default tag, or
 * return null silently. The casts check their ranges only through Debug.Assert, which is compiled
 * out of release builds, where the casts simply truncate.
 */
namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen {
    using System.Collections.Generic;
    using System.Diagnostics;
    using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

    internal static class TrueTypeOpenConvert {
        /// <summary>
        /// Returns the shared static array itself; TrueType and OpenType each have one order, while
        /// other formats assert and yield null.
        /// </summary>
        internal static IEnumerable<uint> GetOptimizedTableOrder(this FontFormat fontFormat) {
            switch (fontFormat) {
                case FontFormat.TrueType:
                    return trueTypeOptimizedTableOrder;
                case FontFormat.OpenType:
                    return openTypeOptimizedTableOrder;
                case FontFormat.Bitmap:
                case FontFormat.BitmapApple:
                default:
                    Debug.Assert(false);
                    return null;
            }
        }

        /// <summary>
        /// For TrueType, simple fonts get the list that includes cmap and other fonts get the list
        /// without it; OpenType ignores isSimpleFont; other formats get null with no assert.
        /// </summary>
        internal static IEnumerable<KeyValuePair<uint, bool>> GetPdfSubsetTableTags(this FontFormat fontFormat, bool isSimpleFont) {
            switch (fontFormat) {
                case FontFormat.TrueType:
                    return !isSimpleFont ? trueTypePdfSubsetTableTags : trueTypeSimpleFontPdfSubsetTableTags;
                case FontFormat.OpenType:
                    return openTypePdfSubsetTableTags;
                default:
                    return null;
            }
        }

        /// <summary>
        /// Formats other than TrueType, OpenType and collections fall back to the TrueType version
        /// tag after the assert.
        /// </summary>
        internal static FontFileTag ToFontFileTag(this FontFormat fontFormat) {
            switch (fontFormat) {
                case FontFormat.TrueType:
                    return FontFileTag._0x00010000;
                case FontFormat.OpenType:
                    return FontFileTag.OTTO;
                case FontFormat.TrueTypeOpenCollection:
                    return FontFileTag.ttcf;
                default:
                    Debug.Assert(false);
                    return FontFileTag._0x00010000;
            }
        }

        /// <summary>
        /// The check also fails for negative input, since the cast to uint makes it larger than any
        /// ushort; 70000 fails because it casts to 4464.
        /// </summary>
        internal static ushort ToUInt16(int value) {
            Debug.Assert((uint)value == (ushort)value);
            return (ushort)value;
        }

        internal static ushort ToUInt16(uint value) {
            Debug.Assert((uint)value == (ushort)value);
            return (ushort)value;
        }

        /// <summary>
        /// Fails when the high bit is set, that is above int.MaxValue, and puts the value in the
        /// assert message.
        /// </summary>
        internal static int ToInt32(uint value) {
            Debug.Assert((int)value >= 0, value.ToString());
            return (int)value;
        }

        /// <summary>
        /// Only the sign is checked here.
        /// </summary>
        internal static int ToInt32(long value) {
            Debug.Assert(value >= 0, value.ToString());
            return (int)value;
        }

        internal static uint ToUInt32(long value) {
            Debug.Assert(value >= 0, value.ToString());
            return (uint)value;
        }

        /// <summary>
        /// Highest byte first, each byte becoming one char in the range 0 to 255; 0x4F532F32 gives
        /// "OS/2".
        /// </summary>
        internal static string ToTagString(uint tag) {
            return new string(new char[]{
                (char)(byte)(tag >> 24),
                (char)(byte)(tag >> 16),
                (char)(byte)(tag >> 8),
                (char)(byte)tag });
        }

        /// <summary>
        /// Fixed tag order returned for TrueType fonts.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly uint[] trueTypeOptimizedTableOrder = {
            0x68656164, // 'head'
            0x62686564, // 'bhed'
            0x68686561, // 'hhea'
            0x6D617870, // 'maxp'
            0x4F532F32, // 'OS/2'
            0x686D7478, // 'hmtx'
            0x4C545348, // 'LTSH'
            0x56444D58, // 'VDMX'
            0x68646D78, // 'hdmx'
            0x636D6170, // 'cmap'
            0x6670676D, // 'fpgm'
            0x70726570, // 'prep'
            0x63767420, // 'cvt '
            0x6C6F6361, // 'loca'
            0x676C7966, // 'glyf'
            0x6B65726E, // 'kern'
            0x6E616D65, // 'name'
            0x706F7374, // 'post'
            0x67617370, // 'gasp'
            0x50434C54, // 'PCLT'
            0x44534947  // 'DSIG'
        };

        /// <summary>
        /// Fixed tag order returned for OpenType fonts.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly uint[] openTypeOptimizedTableOrder = {
            0x68656164, // 'head'
            0x68686561, // 'hhea'
            0x6D617870, // 'maxp'
            0x4F532F32, // 'OS/2'
            0x6E616D65, // 'name'
            0x636D6170, // 'cmap'
            0x706F7374, // 'post'
            0x43464620  // 'CFF '
        };

        /// <summary>
        /// Each tag is paired with a flag that is true for cmap through maxp and false for cvt,
        /// fpgm, prep and OS/2; this list differs from the next one only by its leading cmap entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly KeyValuePair<uint, bool>[] trueTypeSimpleFontPdfSubsetTableTags = new KeyValuePair<uint, bool>[] {
            new KeyValuePair<uint, bool>(0x636D6170, true), // 'cmap'
            new KeyValuePair<uint, bool>(0x676C7966, true), // 'glyf'
            new KeyValuePair<uint, bool>(0x68656164, true), // 'head'
            new KeyValuePair<uint, bool>(0x68686561, true), // 'hhea'
            new KeyValuePair<uint, bool>(0x686D7478, true), // 'hmtx'
            new KeyValuePair<uint, bool>(0x6C6F6361, true), // 'loca'
            new KeyValuePair<uint, bool>(0x6D617870, true), // 'maxp'
            new KeyValuePair<uint, bool>(0x63767420, false), // 'cvt '
            new KeyValuePair<uint, bool>(0x6670676D, false), // 'fpgm'
            new KeyValuePair<uint, bool>(0x70726570, false), // 'prep'
            new KeyValuePair<uint, bool>(0x4F532F32, false)  // 'OS/2'
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly KeyValuePair<uint, bool>[] trueTypePdfSubsetTableTags = new KeyValuePair<uint, bool>[] {
            new KeyValuePair<uint, bool>(0x676C7966, true), // 'glyf'
            new KeyValuePair<uint, bool>(0x68656164, true), // 'head'
            new KeyValuePair<uint, bool>(0x68686561, true), // 'hhea'
            new KeyValuePair<uint, bool>(0x686D7478, true), // 'hmtx'
            new KeyValuePair<uint, bool>(0x6C6F6361, true), // 'loca'
            new KeyValuePair<uint, bool>(0x6D617870, true), // 'maxp'
            new KeyValuePair<uint, bool>(0x63767420, false), // 'cvt '
            new KeyValuePair<uint, bool>(0x6670676D, false), // 'fpgm'
            new KeyValuePair<uint, bool>(0x70726570, false), // 'prep'
            new KeyValuePair<uint, bool>(0x4F532F32, false)  // 'OS/2'
        };

        /// <summary>
        /// For OpenType, CFF takes the place of glyf and loca, cmap is always included, and only
        /// OS/2 carries false.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly KeyValuePair<uint, bool>[] openTypePdfSubsetTableTags = new KeyValuePair<uint, bool>[] {
            new KeyValuePair<uint, bool>(0x43464620, true),  // 'CFF '
            new KeyValuePair<uint, bool>(0x636D6170, true),  // 'cmap'
            new KeyValuePair<uint, bool>(0x68656164, true),  // 'head'
            new KeyValuePair<uint, bool>(0x68686561, true),  // 'hhea'
            new KeyValuePair<uint, bool>(0x686D7478, true),  // 'hmtx'
            new KeyValuePair<uint, bool>(0x6D617870, true),  // 'maxp'
            new KeyValuePair<uint, bool>(0x4F532F32, false)  // 'OS/2'
        };
    }
}
