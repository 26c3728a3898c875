/*
 * Immutable record of one JPEG marker found in a stream: where it starts, which marker code it is
 * and its segment length, with a readable summary for display.
 */
using RalsaLin.Drawing.Imaging.Pixels;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging.Jpeg
{
    internal readonly struct JpegMarkerSegment
    {
        public JpegMarkerSegment(long offset, JpegMarkerCode code, int length)
        {
            Offset = offset;
            Code = code;
            Length = length;
        }

        public long Offset { get; }

        public JpegMarkerCode Code { get; }

        public int Length { get; }

        public override string ToString()
        {
            var result = $"{Code} ({Code.GetDescription()})";
            // A length of zero or less is left out, so the summary is then just the code and its
            // description.
            if (Length > 0)
                result += $", Length = {Length}";

            return result;
        }
    }
}
