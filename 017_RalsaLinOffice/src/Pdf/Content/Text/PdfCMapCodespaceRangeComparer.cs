/*
 * Orders codespace ranges so that they can be sorted and binary-searched by byte code. Ordering is
 * by byte length first and then byte by byte. A range compared with a code gives 0 when the code
 * lies inside it.
 */
using System.Collections.Generic;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Binary;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfCMapCodespaceRangeComparer
        : IComparerRef<ByteArraySegmentRange, ByteArraySegmentRange>, IComparer<ByteArraySegmentRange>, IComparerRef<ByteArraySegmentRange, ByteArraySegment>
    {
        public static readonly PdfCMapCodespaceRangeComparer Instance = new PdfCMapCodespaceRangeComparer();
        
        private PdfCMapCodespaceRangeComparer()
        {}


        /// <summary>
        /// Shorter ranges sort first. For equal lengths, two ranges count as equal when they
        /// overlap in every byte position. For example, &lt;00&gt;-&lt;7F&gt; comes before
        /// &lt;80&gt;-&lt;FF&gt; because 0x7F is less than 0x80.
        /// </summary>
        public int Compare(ref ByteArraySegmentRange item, ref ByteArraySegmentRange value)
        {
            var length = item.Count;
            var lengthDifference = length - value.Count;
            if (lengthDifference != 0)
                return lengthDifference;
            for (int i = 0; i < length; i++)
            {
                if (item.End[i] < value.Start[i])
                    return -1;
                if (value.End[i] < item.Start[i])
                    return 1;
            }
            return 0;
        }
        public int Compare(ByteArraySegmentRange x, ByteArraySegmentRange y)
        {
            return Compare(ref x, ref y);
        }
        /// <summary>
        /// The sign is relative to the range, so a positive result means the range sorts after the
        /// code. The first loop reports the code as below Start and stops at the first byte that is
        /// greater than Start. The second loop reports the code as above End, so a result of 0
        /// means Start &lt;= code &lt;= End.
        /// </summary>
        public int Compare(ref ByteArraySegmentRange item, ref ByteArraySegment value)
        {
            var length = item.Count;
            var lengthDifference = length - value.Count;
            if (lengthDifference != 0)
                return lengthDifference;
            for (int i = 0; i < length; i++)
            {
                byte x = value[i];
                byte y = item.Start[i];
                if (x < y)
                    return 1;
                if (x > y)
                    break;
            }
            for (int i = 0; i < length; i++)
            {
                byte x = value[i];
                byte y = item.End[i];
                if (x > y)
                    return -1;
                if (x < y)
                    break;
            }
            return 0;
        }
    }
}
