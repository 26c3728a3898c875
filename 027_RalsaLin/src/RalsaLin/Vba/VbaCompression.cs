// Used by ProjectRootStorageReader and ModuleStream. The format is the one of [MS-OVBA] 2.4.1.
using System;
using System.IO;

namespace RalsaLin.Vba
{
    /// <summary>
    /// The compression of VBA project streams: a signature byte 1, then chunks of at most 4096
    /// bytes, each either raw or as flag bytes with literal bytes and copy tokens.
    /// </summary>
    internal static class VbaCompression
    {
        private const int ChunkSize = 4096;

        /// <summary>
        /// Decompresses the container read from the stream's position to its end; the result is
        /// at position 0.
        /// </summary>
        public static MemoryStream Decompress(Stream stream)
        {
            using (var memoryStream = new MemoryStream())
            {
                stream.CopyTo(memoryStream);
                return Decompress(new ArraySegment<byte>(memoryStream.GetBuffer(), 0, (int)memoryStream.Length));
            }
        }

        public static MemoryStream Decompress(ArraySegment<byte> container)
        {
            byte[] data = container.Array;
            int position = container.Offset;
            int end = container.Offset + container.Count;
            if (position >= end || data[position] != 1)
                throw new InvalidDataException("The VBA compressed container has no signature byte.");
            position++;

            var output = new MemoryStream();
            var chunk = new byte[ChunkSize];
            while (position + 2 <= end)
            {
                int header = data[position] | (data[position + 1] << 8);
                int chunkEnd = Math.Min(end, position + (header & 0x0FFF) + 3);
                position += 2;
                int length = 0;
                if ((header & 0x8000) == 0)
                {
                    // A raw chunk: 4096 bytes as they are.
                    length = Math.Min(ChunkSize, end - position);
                    output.Write(data, position, length);
                    position += length;
                    continue;
                }
                while (position < chunkEnd)
                {
                    int flags = data[position++];
                    for (int bit = 0; bit < 8 && position < chunkEnd; bit++)
                    {
                        if ((flags & (1 << bit)) == 0)
                        {
                            if (length < ChunkSize)
                                chunk[length++] = data[position];
                            position++;
                            continue;
                        }
                        if (position + 2 > chunkEnd)
                        {
                            position = chunkEnd;
                            break;
                        }
                        int token = data[position] | (data[position + 1] << 8);
                        position += 2;
                        int bitCount = GetBitCount(length);
                        int copyLength = (token & (0xFFFF >> bitCount)) + 3;
                        int offset = (token >> (16 - bitCount)) + 1;
                        if (offset > length)
                            throw new InvalidDataException("A VBA copy token points before its chunk.");
                        for (int i = 0; i < copyLength && length < ChunkSize; i++, length++)
                            chunk[length] = chunk[length - offset];
                    }
                }
                output.Write(chunk, 0, length);
                position = chunkEnd;
            }
            output.Position = 0;
            return output;
        }

        /// <summary>
        /// Compresses the stream from its position to its end; the result is at position 0.
        /// </summary>
        public static MemoryStream Compress(Stream stream)
        {
            byte[] source;
            using (var memoryStream = new MemoryStream())
            {
                stream.CopyTo(memoryStream);
                source = memoryStream.ToArray();
            }

            var output = new MemoryStream();
            output.WriteByte(1);
            var compressed = new MemoryStream();
            for (int chunkStart = 0; chunkStart < source.Length; chunkStart += ChunkSize)
            {
                int chunkLength = Math.Min(ChunkSize, source.Length - chunkStart);
                compressed.SetLength(0);
                CompressChunk(source, chunkStart, chunkLength, compressed);
                if (compressed.Length <= ChunkSize)
                {
                    int header = 0x8000 | 0x3000 | ((int)compressed.Length + 2 - 3);
                    output.WriteByte((byte)header);
                    output.WriteByte((byte)(header >> 8));
                    compressed.WriteTo(output);
                }
                else
                {
                    // A raw chunk holds 4096 bytes, the last one padded with zeros.
                    int header = 0x3000 | (ChunkSize + 2 - 3);
                    output.WriteByte((byte)header);
                    output.WriteByte((byte)(header >> 8));
                    output.Write(source, chunkStart, chunkLength);
                    for (int i = chunkLength; i < ChunkSize; i++)
                        output.WriteByte(0);
                }
            }
            output.Position = 0;
            return output;
        }

        private static void CompressChunk(byte[] source, int chunkStart, int chunkLength, MemoryStream output)
        {
            int current = 0;
            var tokens = new byte[16];
            while (current < chunkLength)
            {
                int flags = 0;
                int tokensLength = 0;
                for (int bit = 0; bit < 8 && current < chunkLength; bit++)
                {
                    int bitCount = GetBitCount(current);
                    int maximumLength = (0xFFFF >> bitCount) + 3;
                    int bestLength = 0;
                    int bestOffset = 0;
                    for (int candidate = current - 1; candidate >= 0 && current - candidate <= (1 << bitCount); candidate--)
                    {
                        int matchLength = 0;
                        while (current + matchLength < chunkLength && matchLength < maximumLength
                            && source[chunkStart + candidate + matchLength] == source[chunkStart + current + matchLength])
                            matchLength++;
                        if (matchLength > bestLength)
                        {
                            bestLength = matchLength;
                            bestOffset = current - candidate;
                        }
                    }
                    if (bestLength >= 3)
                    {
                        int token = ((bestOffset - 1) << (16 - bitCount)) | (bestLength - 3);
                        tokens[tokensLength++] = (byte)token;
                        tokens[tokensLength++] = (byte)(token >> 8);
                        flags |= 1 << bit;
                        current += bestLength;
                    }
                    else
                    {
                        tokens[tokensLength++] = source[chunkStart + current];
                        current++;
                    }
                }
                output.WriteByte((byte)flags);
                output.Write(tokens, 0, tokensLength);
            }
        }

        /// <summary>
        /// The bits of a copy token that hold its offset: enough for the distance to the chunk's
        /// start, at least 4.
        /// </summary>
        private static int GetBitCount(int decompressedLength)
        {
            int bitCount = 0;
            while ((1 << bitCount) < decompressedLength)
                bitCount++;
            return Math.Max(bitCount, 4);
        }
    }
}
