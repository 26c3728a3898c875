// Used by StreamExtensions.AsSeekable.
using System.IO;

namespace RalsaLin.IO
{
    /// <summary>
    /// Makes a read-only, non-seekable stream seekable: what is read from the base stream is kept in
    /// memory, and the base stream is read only as far as a read, a seek or the length needs.
    /// </summary>
    internal class InReadOutSeekTransformStream : TransformStream
    {
        protected readonly MemoryStream Buffer = new MemoryStream();
        private bool baseEnded;

        public InReadOutSeekTransformStream(Stream baseStream, bool leaveOpen = false) : base(baseStream, leaveOpen) { }

        public override bool CanRead => !this.IsDisposed;

        public override bool CanWrite => false;

        public override bool CanSeek => !this.IsDisposed;

        public override long Length
        {
            get
            {
                this.Fill(long.MaxValue);
                return this.Buffer.Length;
            }
        }

        public override long Position
        {
            get => this.Buffer.Position;
            set => this.Buffer.Position = value;
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            this.Fill(this.Buffer.Position + count);
            return this.Buffer.Read(buffer, offset, count);
        }

        public override long Seek(long offset, SeekOrigin origin)
        {
            switch (origin)
            {
                case SeekOrigin.Current:
                    offset += this.Buffer.Position;
                    break;
                case SeekOrigin.End:
                    offset += this.Length;
                    break;
            }
            return this.Position = offset;
        }

        public override void Write(byte[] buffer, int offset, int count) => throw CreateNotSupportedException();

        public override void SetLength(long value) => throw CreateNotSupportedException();

        public override void Flush() { }

        /// <summary>
        /// Reads the base stream to the end of what is kept, until <paramref name="length"/> bytes
        /// are kept or the base stream ends; the position is left where it was.
        /// </summary>
        protected void Fill(long length)
        {
            if (this.baseEnded || this.Buffer.Length >= length)
            {
                return;
            }
            long position = this.Buffer.Position;
            this.Buffer.Position = this.Buffer.Length;
            var chunk = new byte[81920];
            while (this.Buffer.Length < length)
            {
                int read = this.BaseStream.Read(chunk, 0, chunk.Length);
                if (read <= 0)
                {
                    this.baseEnded = true;
                    break;
                }
                this.Buffer.Write(chunk, 0, read);
            }
            this.Buffer.Position = position;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.Buffer.Dispose();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// Makes a read-write, non-seekable stream seekable: reads come from the base stream kept in
    /// memory; what is written past the end of the base stream's content goes to the base stream
    /// when this one is disposed.
    /// </summary>
    internal sealed class InReadWriteOutSeekTransformStream : InReadOutSeekTransformStream
    {
        private long baseLength = -1;

        public InReadWriteOutSeekTransformStream(Stream baseStream, bool leaveOpen = false) : base(baseStream, leaveOpen) { }

        public override bool CanWrite => !this.IsDisposed;

        public override void Write(byte[] buffer, int offset, int count)
        {
            this.Fill(this.Buffer.Position + count);
            this.Buffer.Write(buffer, offset, count);
        }

        public override void SetLength(long value)
        {
            this.Fill(value);
            this.Buffer.SetLength(value);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && !this.IsDisposed)
            {
                long position = this.Buffer.Position;
                this.Buffer.Position = this.Buffer.Length;
                this.Fill(long.MaxValue);
                this.baseLength = this.Buffer.Length;
                this.Buffer.Position = position;
            }
            if (disposing && this.baseLength >= 0 && this.Buffer.Length > this.baseLength)
            {
                this.BaseStream.Write(this.Buffer.GetBuffer(), (int)this.baseLength, (int)(this.Buffer.Length - this.baseLength));
                this.BaseStream.Flush();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// Makes a write-only, non-seekable stream readable and seekable: everything is written to
    /// memory, where it can be read back and overwritten, and goes to the base stream when this one
    /// is disposed.
    /// </summary>
    internal sealed class InWriteOutReadSeekTransformStream : TransformStream
    {
        private readonly MemoryStream buffer = new MemoryStream();

        public InWriteOutReadSeekTransformStream(Stream baseStream, bool leaveOpen = false) : base(baseStream, leaveOpen) { }

        public override bool CanRead => !this.IsDisposed;

        public override bool CanWrite => !this.IsDisposed;

        public override bool CanSeek => !this.IsDisposed;

        public override long Length => this.buffer.Length;

        public override long Position
        {
            get => this.buffer.Position;
            set => this.buffer.Position = value;
        }

        public override int Read(byte[] buffer, int offset, int count) => this.buffer.Read(buffer, offset, count);

        public override void Write(byte[] buffer, int offset, int count) => this.buffer.Write(buffer, offset, count);

        public override long Seek(long offset, SeekOrigin origin) => this.buffer.Seek(offset, origin);

        public override void SetLength(long value) => this.buffer.SetLength(value);

        public override void Flush() { }

        protected override void Dispose(bool disposing)
        {
            if (disposing && !this.IsDisposed)
            {
                this.buffer.WriteTo(this.BaseStream);
                this.BaseStream.Flush();
                this.buffer.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
