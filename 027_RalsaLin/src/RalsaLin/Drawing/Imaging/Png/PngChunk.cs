/*
 * Describes one chunk found in a PNG stream by its byte offset, data length and type code, and
 * formats it for display.
 */
using System;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen;

namespace RalsaLin.Drawing.Imaging.Png
{
    internal readonly struct PngChunk
    {
        public long Offset { get; }

        public int Length { get; }

        public PngChunkType ChunkType { get; }

        public PngChunk(long offset, int length, PngChunkType chunkType)
        {
            Offset = offset;
            Length = length;
            ChunkType = chunkType;
        }

        public override string ToString()
        {
            string text;

            // Known types show their name and description; any other code is rendered as a
            // four-character tag, and a length of zero is left out.
            if (Enum.IsDefined(typeof(PngChunkType), ChunkType))
            {
                text = ChunkType.ToString() + " (" + EnumHelper.GetDescription(ChunkType) + ")";
            }
            else
            {
                text = TrueTypeOpenConvert.ToTagString((uint)ChunkType);
            }

            if (Length > 0)
            {
                text = text + ", " + "Length" + " = " + Length.ToString();
            }

            return text;
        }
    }
}
