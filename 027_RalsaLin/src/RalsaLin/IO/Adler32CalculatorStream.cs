/*
 * Stream wrappers that sit over a base stream and transform or observe its bytes.
 * Adler32CalculatorStream passes bytes through while folding each one into a running Adler-32
 * checksum, which it can write or verify as a four-byte big-endian trailer. The two buffered
 * streams serve reads and writes from a Buffer segment that a subclass refills or flushes as it
 * empties or fills. The two prepended streams return fixed leading bytes before handing over to
 * the base stream.
 */
namespace RalsaLin.IO
{
    using System;
    using System.IO;

    internal sealed class Adler32CalculatorStream : NonSeekableTransformStream
    {
        /// <summary>
        /// Adler-32 modulus, the largest prime below 65536. Reducing after every byte keeps both
        /// sums below it, so the additions never overflow a uint.
        /// </summary>
        private const uint Adler32Base = 65521;

        /// <summary>
        /// adler1 is the running byte sum and adler2 the sum of those running sums; Reset starts
        /// them at 1 and 0 as Adler-32 defines.
        /// </summary>
        private uint adler1;
        private uint adler2;

        public Adler32CalculatorStream(Stream baseStream, bool leaveOpen = true) : base(baseStream, leaveOpen)
        {
            this.Reset();
        }

        public void Reset()
        {
            this.adler1 = 1;
            this.adler2 = 0;
        }

        /// <summary>
        /// Only the bytes actually read are folded in, so the checksum always matches what the
        /// caller received.
        /// </summary>
        public override int Read(byte[] buffer, int offset, int count) { var read = base.Read(buffer, offset, count); if (read > 0) { UpdateAdler(ref this.adler1, ref this.adler2, buffer, offset, read); } return read; }

        /// <summary>
        /// Goes straight to BaseStream and updates with the single byte; the -1 end marker is not
        /// counted.
        /// </summary>
        public override int ReadByte() { var b = this.BaseStream.ReadByte(); if (b >= 0) { UpdateAdler(ref this.adler1, ref this.adler2, (byte)b); } return b; }

        public override void Write(byte[] buffer, int offset, int count) { base.Write(buffer, offset, count); UpdateAdler(ref this.adler1, ref this.adler2, buffer, offset, count); }

        public override void WriteByte(byte value) { this.BaseStream.WriteByte(value); UpdateAdler(ref this.adler1, ref this.adler2, value); }

        /// <summary>
        /// Writes adler2 then adler1, each as big-endian 16 bits. Example: after writing one byte
        /// of value 1, both sums are 2, giving 00 02 00 02.
        /// </summary>
        public void WriteAdler32(Stream stream)
        {
            stream.WriteUInt16BE((ushort)this.adler2);
            stream.WriteUInt16BE((ushort)this.adler1);
        }

        /// <summary>
        /// Reads both halves in the same order WriteAdler32 writes them, consuming four bytes
        /// before comparing.
        /// </summary>
        public bool CheckAdler32(Stream stream)
        {
            var adler2 = stream.ReadUInt16BE();
            var adler1 = stream.ReadUInt16BE();
            return adler2 == this.adler2 && adler1 == this.adler1;
        }

        private static void UpdateAdler(ref uint s1, ref uint s2, byte[] buffer, int offset, int count)
        { for (int i = offset, end = offset + count; i < end; i++) { s1 = (s1 + buffer[i]) % Adler32Base; s2 = (s2 + s1) % Adler32Base; } }

        private static void UpdateAdler(ref uint s1, ref uint s2, byte value) { s1 = (s1 + value) % Adler32Base; s2 = (s2 + s1) % Adler32Base; }
    }

    internal abstract class BufferedReadOnlyStream : ReadOnlyTransformStream
    {
        /// <summary>
        /// 0 means the buffer must be refilled before the next byte, a positive value indexes the
        /// next unread byte, and -1 marks end of data for good.
        /// </summary>
        private int currentOffset;

        protected abstract bool ReadBuffer();

        protected BufferedReadOnlyStream(Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen) { }

        protected ArraySegment<byte> Buffer { get; set; }

        public sealed override int Read(byte[] array, int offset, int count)
        {
            var buffer = this.Buffer;
            int totalRead = 0;
            while (count > 0)
            {
                // A refill keeps currentOffset at 0, so copying starts at the buffer's first byte.
                if (this.currentOffset <= 0)
                {
                    if (this.currentOffset < 0) { break; }
                    else if (this.ReadBuffer()) { buffer = this.Buffer; }
                    else { this.currentOffset = -1; break; }
                }

                // excess counts requested bytes past the buffer's end. Example: Count 4,
                // currentOffset 3, count 5 gives excess 4: 1 byte is copied, the buffer refilled,
                // 4 more copied, and currentOffset ends at 0.
                var remaining = this.currentOffset + count;
                var excess = remaining - buffer.Count;

                if (excess > 0)
                {
                    var read = buffer.Count - this.currentOffset;
                    System.Buffer.BlockCopy(buffer.Array, buffer.Offset + this.currentOffset, array, offset, read);
                    totalRead += read;
                    count = excess;
                    offset += read;
                    this.currentOffset = 0;
                }
                else
                {
                    System.Buffer.BlockCopy(buffer.Array, buffer.Offset + this.currentOffset, array, offset, count);
                    totalRead += count;
                    count = 0;
                    this.currentOffset = remaining;
                    // A read ending exactly at the buffer's end resets to 0 so the next call
                    // refills.
                    if (excess == 0) { this.currentOffset = 0; }
                }
            }
            return totalRead;
        }

        public sealed override int ReadByte()
        {
            if (this.currentOffset <= 0)
            {
                // Same states as Read: 0 refills, -1 stays at end.
                if (this.currentOffset == 0) { if (!this.ReadBuffer()) { this.currentOffset = -1; return -1; } }
                else { return -1; }
            }

            var buffer = this.Buffer;
            var @byte = buffer.Array[buffer.Offset + this.currentOffset];
            this.currentOffset++;
            if (this.currentOffset == buffer.Count) { this.currentOffset = 0; }
            return @byte;
        }
    }

    internal abstract class BufferedWriteOnlyStream : WriteOnlyTransformStream
    {
        /// <summary>
        /// Bytes already stored in Buffer. It resets to 0 whenever a full buffer is flushed, so it
        /// stays below Buffer.Count between calls.
        /// </summary>
        private int currentOffset;

        protected abstract void WriteBuffer();

        protected abstract void WriteBufferFinal(int count);

        protected BufferedWriteOnlyStream(Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen) { }

        protected ArraySegment<byte> Buffer { get; set; }

        public sealed override void Write(byte[] array, int offset, int count)
        {
            var buffer = this.Buffer;
            while (count > 0)
            {
                var remaining = this.currentOffset + count;
                var excess = remaining - buffer.Count;

                // Fills the rest of the buffer and flushes it, then re-reads Buffer because
                // WriteBuffer may replace it. Example: Count 4, currentOffset 2, count 6 copies 2
                // and flushes, then copies 4 and flushes again through the excess == 0 branch.
                if (excess > 0)
                {
                    var write = buffer.Count - this.currentOffset;
                    System.Buffer.BlockCopy(array, offset, buffer.Array, buffer.Offset + this.currentOffset, write);
                    count = excess;
                    offset += write;
                    this.WriteBuffer();
                    this.currentOffset = 0;
                    buffer = this.Buffer;
                }
                else
                {
                    System.Buffer.BlockCopy(array, offset, buffer.Array, buffer.Offset + this.currentOffset, count);
                    count = 0;
                    this.currentOffset = remaining;
                    if (excess == 0) { this.WriteBuffer(); this.currentOffset = 0; buffer = this.Buffer; }
                }
            }
        }

        public sealed override void WriteByte(byte value)
        {
            var buffer = this.Buffer;
            buffer.Array[buffer.Offset + this.currentOffset] = value;
            this.currentOffset++;
            if (this.currentOffset == buffer.Count) { this.WriteBuffer(); this.currentOffset = 0; }
        }

        protected override void Dispose(bool disposing)
        {
            // Full buffers were flushed as they filled, so only a partial tail is left;
            // WriteBufferFinal gets its exact length.
            if (disposing && this.BaseStream != null && this.currentOffset > 0)
            {
                this.WriteBufferFinal(this.currentOffset);
                this.currentOffset = 0;
            }
            base.Dispose(disposing);
        }
    }

    internal sealed class BytePrependedReadOnlyStream : ReadOnlyTransformStream
    {
        private readonly byte prependedByte;
        private bool readFromBase;

        public BytePrependedReadOnlyStream(byte prependedByte, Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen) { this.prependedByte = prependedByte; }

        public override int Read(byte[] buffer, int offset, int count)
        {
            if (this.readFromBase) { return this.BaseStream.Read(buffer, offset, count); }
            this.readFromBase = true;
            buffer[offset] = this.prependedByte;
            // The first read puts the prepended byte at offset and fills the rest from one base
            // read, so it returns at least 1.
            return 1 + this.BaseStream.Read(buffer, offset + 1, count - 1);
        }

        public override int ReadByte()
        {
            if (this.readFromBase) { return this.BaseStream.ReadByte(); }
            this.readFromBase = true;
            return this.prependedByte;
        }
    }

    internal sealed class BytesPrependedReadOnlyStream : ReadOnlyTransformStream
    {
        private readonly byte[] prependedBytes;
        private readonly int prependedBytesCount;
        private int prependedBytesPosition;
        private bool readFromBase;

        public BytesPrependedReadOnlyStream(byte[] prependedBytes, int prependedBytesCount, Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        { this.prependedBytes = prependedBytes; this.prependedBytesCount = prependedBytesCount; }

        public override int Read(byte[] buffer, int offset, int count)
        {
            if (this.readFromBase) { return this.BaseStream.Read(buffer, offset, count); }

            var remaining = this.prependedBytesPosition + count;
            var excess = remaining - this.prependedBytesCount;

            // A request crossing the end of the prepended bytes returns their remainder plus one
            // base read. Example: 3 prepended bytes at position 1 with count 5 copies 2 and asks
            // the base for 3.
            if (excess > 0)
            {
                var read = this.prependedBytesCount - this.prependedBytesPosition;
                System.Buffer.BlockCopy(this.prependedBytes, this.prependedBytesPosition, buffer, offset, read);
                this.prependedBytesPosition = this.prependedBytesCount;
                this.readFromBase = true;
                offset += read;
                count -= read;
                return read + this.BaseStream.Read(buffer, offset, count);
            }
            else
            {
                System.Buffer.BlockCopy(this.prependedBytes, this.prependedBytesPosition, buffer, offset, count);
                this.prependedBytesPosition = remaining;
                // Taking exactly the last prepended byte switches later reads to the base stream.
                if (excess == 0) { this.readFromBase = true; }
                return count;
            }
        }

        public override int ReadByte()
        {
            if (this.readFromBase) { return this.BaseStream.ReadByte(); }
            var @byte = this.prependedBytes[this.prependedBytesPosition++];
            if (this.prependedBytesPosition == this.prependedBytesCount)
            { this.readFromBase = true; }
            return @byte;
        }
    }
}
