/*
 * Supplies the ToUnicode CMaps used to map character codes to text. Predefined CMaps are read from
 * manifest resources the first time they are needed and are then kept in a static array. Embedded
 * CMaps are parsed from a PDF stream each time they are requested. Shared codespace tables cover
 * every one-byte code and every two-byte code. No lock guards the caches, so concurrent first
 * calls can each read the same resource, and whichever write lands last is the one kept.
 */
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using System.Diagnostics;
using System.Threading;
using PdfToUnicodeCMapReader = RalsaLin.Office.Pdf.Content.Text.IO.PdfToUnicodeCMapReader;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal static class PdfToUnicodeCMaps
    {
        /// <summary>
        /// Each slot is indexed by the enum value cast to int. A slot stays null until GetCMap
        /// first reads that CMap.
        /// </summary>
        private static readonly PdfToUnicodeCMap[] predefinedCMaps = new PdfToUnicodeCMap[EnumHelper.GetLength<PdfPredefinedToUnicodeCMapName>()];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static ByteArraySegmentRange[] oneByteCodespaceRanges;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static ByteArraySegmentRange[] twoByteCodespaceRanges;

        public static ByteArraySegmentRange[] OneByteCodespaceRanges
        {
            get
            {
                // The range is built on first access and reused afterwards. Its low bound is the
                // first byte of the shared array (0x00) and its high bound is the second byte
                // (0xFF).
                if (oneByteCodespaceRanges == null)
                {
                    var bounds = new[] { (byte)0x00, (byte)0xFF };
                    oneByteCodespaceRanges = new ByteArraySegmentRange[] { new ByteArraySegmentRange(new ByteArraySegment(0, 1, bounds), new ByteArraySegment(1, 2, bounds)) };
                }
                return oneByteCodespaceRanges;
            }
        }

        public static ByteArraySegmentRange[] TwoByteCodespaceRanges
        {
            get
            {
                if (twoByteCodespaceRanges == null)
                {
                    // The bounds array holds two 2-byte values. The segment over bytes 0 to 2
                    // gives the low bound 0x0000, and the segment over bytes 2 to 4 gives the high
                    // bound 0xFFFF.
                    var bounds = new[] { (byte)0x00, (byte)0x00, (byte)0xFF, (byte)0xFF };
                    twoByteCodespaceRanges = new ByteArraySegmentRange[] { new ByteArraySegmentRange(new ByteArraySegment(0, 2, bounds), new ByteArraySegment(2, 4, bounds)) };
                }
                return twoByteCodespaceRanges;
            }
        }

        public static PdfToUnicodeCMap GetCMap(this PdfPredefinedToUnicodeCMapName name)
        {
            // None has no resource behind it, so callers get null here rather than an index into
            // the cache.
            if (name == PdfPredefinedToUnicodeCMapName.None)
                return null;

            var cMap = predefinedCMaps[(int)name];
            if (cMap == null)
                Interlocked.Exchange(ref predefinedCMaps[(int)name], cMap = ReadPredefinedCMap(name));
            return cMap;
        }

        public static PdfToUnicodeCMap ReadEmbeddedCMap(PdfStream stream, PdfFileObjectCollection fileObjects)
        {
            if (stream == null)
                return null;

            // The stream is opened decoded, so its filters are removed before parsing. The
            // attached PdfEmbeddedCMap on the stream dictionary supplies the UseToUnicodeCMap
            // handed to the reader.
            using (var stm = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            using (var reader = new PdfToUnicodeCMapReader(stm, stream.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().UseToUnicodeCMap, fileObjects))
                return reader.Read();
        }

        private static PdfToUnicodeCMap ReadPredefinedCMap(PdfPredefinedToUnicodeCMapName name)
        {
            // The resource stream is chosen by the enum name. Null is passed for both the used
            // CMap and the file objects.
            using (var reader = new PdfToUnicodeCMapReader(RalsaLin.Office.Compression.EnumHelper.GetManifestResourceStream(name), null, null))
                return reader.Read();
        }
    }
}
