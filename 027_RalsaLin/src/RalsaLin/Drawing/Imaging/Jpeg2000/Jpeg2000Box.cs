/*
 * Immutable record of one JPEG 2000 box header: its offset relative to the enclosing box's data,
 * its length field, its type and the 64-bit extended length. GetDataPositionAndLength turns these
 * into the absolute position and size of the box payload.
 */
using RalsaLin.Drawing.Imaging.Pixels;
using System.IO;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging.Jpeg2000
{
    internal readonly struct Jpeg2000Box
    {
        public Jpeg2000Box(long offset, int length, Jpeg2000BoxType boxType, long extendedLength)
        {
            Offset = offset;
            Length = length;
            BoxType = boxType;
            ExtendedLength = extendedLength;
        }

        public long Offset { get; }

        public int Length { get; }

        public Jpeg2000BoxType BoxType { get; }

        public long ExtendedLength { get; }

        /// <summary>
        /// Length selects the header layout: 0 means the box runs to the end of the stream, 1 means
        /// a 16-byte header with the total size in ExtendedLength, and any other value is the full
        /// box size including an 8-byte header. Example: parent data at 100, Offset 4 and Length 20
        /// give position 112 and length 12.
        /// </summary>
        public void GetDataPositionAndLength(long parentBoxDataPosition, Stream stream, out long position, out long length)
        {
            switch (Length)
            {
                case 0:
                    position = parentBoxDataPosition + Offset + 8;
                    length = stream.Length - position;
                    break;
                case 1:
                    position = parentBoxDataPosition + Offset + 16;
                    length = ExtendedLength - 16;
                    break;
                default:
                    position = parentBoxDataPosition + Offset + 8;
                    length = Length - 8;
                    break;
            }
        }

        public override string ToString()
        {
            var result = $"{BoxType} ({BoxType.GetDescription()})";
            if (Length > 0)
                result += $", Length = {Length}";

            return result;
        }
    }
}
