/*
 * Supplies ToUnicode CMaps, which map character codes to Unicode text. Predefined maps are parsed
 * from manifest resources once and cached per enum value. Embedded maps are parsed from a PDF
 * stream on every call. Both paths go through PdfToUnicodeCMapReader; for an embedded stream, the
 * reader also gets any base CMap named by its UseToUnicodeCMap, plus the file objects. The two
 * codespace-range properties each build one full-range codespace on first use: one for one-byte
 * codes and one for two-byte codes.
 */
using RalsaLin.Binary;
using RalsaLin.Compression;
using RalsaLin.Pdf.Content.Text.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using System.Diagnostics;
using System.Threading;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    internal static class PdfToUnicodeCMaps
    {
        /// <summary>
        /// One range covering every one-byte code, with low bound 0x00 and high bound 0xFF, both
        /// sliced from one shared two-byte array.
        /// </summary>
        public static ByteArraySegmentRange[] OneByteCodespaceRanges
        {
            get
            {
                if (oneByteCodespaceRanges == null)
                {
                    var bytes = new byte[] { 0, 0xFF };
                    oneByteCodespaceRanges = new ByteArraySegmentRange[]
                    {
                        new ByteArraySegmentRange(
                            new ByteArraySegment(0, 1, bytes),
                            new ByteArraySegment(1, 2, bytes))
                    };
                }

                return oneByteCodespaceRanges;
            }
        }
        /// <summary>
        /// The two-byte counterpart of OneByteCodespaceRanges, with low bound 0x0000 and high bound
        /// 0xFFFF taken from one shared four-byte array.
        /// </summary>
        public static ByteArraySegmentRange[] TwoByteCodespaceRanges
        {
            get
            {
                if (twoByteCodespaceRanges == null)
                {
                    var bytes = new byte[] { 0, 0, 0xFF, 0xFF };
                    twoByteCodespaceRanges = new ByteArraySegmentRange[]
                    {
                        new ByteArraySegmentRange(
                            new ByteArraySegment(0, 2, bytes),
                            new ByteArraySegment(2, 4, bytes))
                    };
                }

                return twoByteCodespaceRanges;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static ByteArraySegmentRange[] oneByteCodespaceRanges;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static ByteArraySegmentRange[] twoByteCodespaceRanges;

        /// <summary>
        /// One slot per enum value, indexed by the value's integer and filled lazily by GetCMap.
        /// </summary>
        private static readonly PdfToUnicodeCMap[] predefinedCMaps = new PdfToUnicodeCMap[EnumHelper.GetLength<PdfPredefinedToUnicodeCMapName>()];

        public static PdfToUnicodeCMap GetCMap(this PdfPredefinedToUnicodeCMapName name)
        {
            // None has no resource behind it, so nothing is read and callers get null.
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

            using (var source = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            using (var reader = new PdfToUnicodeCMapReader(source,
                stream.Dictionary
                    .GetOrCreateAttachedObject<PdfEmbeddedCMap>().UseToUnicodeCMap as PdfToUnicodeCMap,
                fileObjects))
                return reader.Read();
        }

        private static PdfToUnicodeCMap ReadPredefinedCMap(PdfPredefinedToUnicodeCMapName name)
        {
            // The resource stream is looked up by enum value, and the map is read with neither a
            // base CMap nor file objects.
            using (var reader = new PdfToUnicodeCMapReader(
                RalsaLin.Compression.EnumHelper.GetManifestResourceStream(name), null, null))
                return reader.Read();
        }
    }
}
