using System;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.IO
{
    /// <summary>
    /// A transform whose position follows what went through it, so it cannot seek.
    /// </summary>
    internal abstract class NonSeekableTransformStream : TransformStream
    {
        protected NonSeekableTransformStream(System.IO.Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
        }

        public override bool CanSeek => false;

        public override long Length => throw CreateNotSupportedException();

        public override long Position
        {
            get => throw CreateNotSupportedException();
            set => throw CreateNotSupportedException();
        }

        public override long Seek(long offset, SeekOrigin origin) => throw CreateNotSupportedException();

        public override void SetLength(long value) => throw CreateNotSupportedException();
    }

    /// <summary>
    /// A non-seekable transform that is only read; writes throw.
    /// </summary>
    internal abstract class ReadOnlyTransformStream : NonSeekableTransformStream
    {
        protected ReadOnlyTransformStream(System.IO.Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
        }

        public override bool CanWrite => false;

        public override void Write(byte[] buffer, int offset, int count) => throw CreateNotSupportedException();

        public override void WriteByte(byte value) => throw CreateNotSupportedException();

        public override void Flush() { }
    }

    /// <summary>
    /// A view of a stream that the readers may dispose: disposing it leaves the base stream open and
    /// this view usable, so its owner can hand it out again (and disposes the base stream itself).
    /// </summary>
    internal sealed class NonDisposableStream : TransformStream
    {
        public NonDisposableStream(System.IO.Stream baseStream)
            : base(baseStream, true)
        {
        }

        protected override void Dispose(bool disposing)
        {
        }
    }

    /// <summary>A stream that passes everything to its base stream unchanged.</summary>
    internal sealed class IdentityTransformStream : TransformStream
    {
        public IdentityTransformStream(System.IO.Stream baseStream, bool leaveOpen)
            : base(baseStream, leaveOpen)
        {
        }
    }

    /// <summary>
    /// Passes bytes through unchanged while keeping a running CRC-32 (the one of zip and PNG) over
    /// every byte read or written.
    /// </summary>
    internal sealed class Crc32CalculatorStream : NonSeekableTransformStream
    {
        private static readonly uint[] table = CreateTable();

        private uint crc;

        public Crc32CalculatorStream(Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
            this.Reset();
        }

        public uint Crc32 => ~this.crc;

        public void Reset()
        {
            this.crc = 0xFFFFFFFFu;
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            var read = base.Read(buffer, offset, count);
            if (read > 0)
            {
                this.Update(buffer, offset, read);
            }
            return read;
        }

        public override void Write(byte[] buffer, int offset, int count)
        {
            base.Write(buffer, offset, count);
            this.Update(buffer, offset, count);
        }

        /// <summary>
        /// Written big-endian, the order of PNG chunks.
        /// </summary>
        public void WriteCrc32(Stream stream)
        {
            stream.WriteUInt32BE(this.Crc32);
        }

        private void Update(byte[] buffer, int offset, int count)
        {
            uint value = this.crc;
            for (int i = offset, end = offset + count; i < end; i++)
            {
                value = table[(value ^ buffer[i]) & 0xFF] ^ (value >> 8);
            }
            this.crc = value;
        }

        private static uint[] CreateTable()
        {
            var result = new uint[256];
            for (uint n = 0; n < 256; n++)
            {
                uint c = n;
                for (int k = 0; k < 8; k++)
                {
                    c = (c & 1) != 0 ? 0xEDB88320u ^ (c >> 1) : c >> 1;
                }
                result[n] = c;
            }
            return result;
        }
    }
}
