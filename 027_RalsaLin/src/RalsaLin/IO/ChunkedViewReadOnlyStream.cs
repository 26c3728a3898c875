// Used by PngBitmapDecoder.
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.IO
{
    /// <summary>
    /// Reads a run of chunks of a seekable stream, each given as its offset and length, as one
    /// continuous stream (e.g. the IDAT chunks of a PNG file as one zlib stream).
    /// </summary>
    internal sealed class ChunkedViewReadOnlyStream : ReadOnlyTransformStream
    {
        private readonly KeyValuePair<long, long>[] chunks;
        private int chunkIndex;
        private long chunkPosition;

        public ChunkedViewReadOnlyStream(KeyValuePair<long, long>[] chunks, Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
            this.chunks = chunks;
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            int totalRead = 0;
            while (count > 0 && this.chunkIndex < this.chunks.Length)
            {
                var chunk = this.chunks[this.chunkIndex];
                long remaining = chunk.Value - this.chunkPosition;
                if (remaining <= 0)
                {
                    this.chunkIndex++;
                    this.chunkPosition = 0;
                    continue;
                }
                this.BaseStream.Position = chunk.Key + this.chunkPosition;
                int read = this.BaseStream.Read(buffer, offset, (int)System.Math.Min(count, remaining));
                if (read <= 0)
                {
                    break;
                }
                this.chunkPosition += read;
                totalRead += read;
                offset += read;
                count -= read;
            }
            return totalRead;
        }
    }
}
