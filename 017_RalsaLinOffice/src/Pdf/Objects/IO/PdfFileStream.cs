/*
 * Wraps a stream, either supplied by the caller or opened from a path, so the PDF code works with
 * a single Stream. Non-seekable inputs and write-only inputs are replaced by transform-stream
 * wrappers. A separate writable flag gates Write, WriteByte and SetLength. The wrapped stream is
 * held in one field: after Dispose it is null, the Can properties return false and the members
 * reached through the Stream property throw ObjectDisposedException. CopyTo moves the contents to
 * another PdfFileStream, and this instance then works on that stream's storage.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Pdf.Objects.IO
{
    internal sealed class PdfFileStream : Stream
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Stream baseStream;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool writable;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Uri Uri
        {
            get;
            private set;
        }

        /// <summary>
        /// Both write and writable go to StreamHelper.Open, but only writable is kept to gate
        /// writes. A null result from the helper means the platform cannot open a non-file path,
        /// and this is reported as PlatformNotSupportedException.
        /// </summary>
        internal static PdfFileStream Open(string path, bool write, bool writable)
        {
            if (path == null)
            {
                throw new ArgumentNullException(nameof(path));
            }
            Stream inputStream = StreamHelper.Open(path, write, writable, out var uri);
            if (inputStream == null)
            {
                throw new PlatformNotSupportedException(".NET platform on which the current code is executing doesn't support retrieving System.IO.Stream from a non-file path. As a workaround, use overload that accepts System.IO.Stream instead of System.String path.");
            }
            return new PdfFileStream(uri, inputStream, writable);
        }

        internal PdfFileStream(Uri uri, Stream stream, bool writable)
        {
            if (stream == null)
            {
                throw new ArgumentNullException(nameof(stream));
            }
            this.Uri = uri;
            this.baseStream = GetBaseStream(uri, stream);
            this.writable = writable;
        }

        /// <summary>
        /// Chooses the base stream by capability. A seekable readable stream is used as it is, and
        /// a non-seekable readable one is wrapped. A write-only stream is wrapped even when it can
        /// seek. A stream that can neither read nor write is rejected as an invalid PDF file
        /// stream.
        /// </summary>
        private static Stream GetBaseStream(Uri uri, Stream stream)
        {
            if (stream.CanRead && stream.CanWrite)
            {
                if (stream.CanSeek)
                {
                    return stream;
                }
                return new InReadWriteOutSeekTransformStream(stream);
            }
            else if (stream.CanRead)
            {
                if (stream.CanSeek)
                {
                    return stream;
                }
                return new InReadOutSeekTransformStream(stream);
            }
            else if (stream.CanWrite)
            {
                return new InWriteOutReadSeekTransformStream(stream);
            }
            throw new InvalidPdfFileException(Messages.InvalidPdfFileStream(uri), 0);
        }

        /// <summary>
        /// Access point for the base stream. The forwarding members go through it, so use after
        /// Dispose raises ObjectDisposedException instead of a null dereference.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Stream Stream
        {
            get
            {
                if (this.baseStream == null)
                {
                    throw new ObjectDisposedException(nameof(PdfFileStream));
                }
                return this.baseStream;
            }
        }

        public override bool CanRead => this.baseStream?.CanRead ?? false;

        /// <summary>
        /// Write access needs both the flag given at construction and a writable base stream.
        /// </summary>
        public override bool CanWrite => this.writable && (this.baseStream?.CanWrite ?? false);

        public override bool CanSeek => this.baseStream?.CanSeek ?? false;

        public override long Position { get => Stream.Position; set => this.Stream.Position = value; }

        public override long Length => this.Stream.Length;

        public override int ReadTimeout { get => this.Stream.ReadTimeout; set => this.Stream.ReadTimeout = value; }

        public override int WriteTimeout { get => this.Stream.WriteTimeout; set => this.Stream.WriteTimeout = value; }

        public override int Read(byte[] buffer, int offset, int count) => this.Stream.Read(buffer, offset, count);

        public override int ReadByte() => this.Stream.ReadByte();

        public override void Write(byte[] buffer, int offset, int count)
        {
            if (!this.writable)
            {
                throw new NotSupportedException("Stream is not writable");
            }
            this.Stream.Write(buffer, offset, count);
        }

        public override void WriteByte(byte value)
        {
            if (!this.writable)
            {
                throw new NotSupportedException("Stream is not writable");
            }
            this.Stream.WriteByte(value);
        }

        public override void Flush() => this.Stream.Flush();

        public override long Seek(long offset, SeekOrigin origin) => this.Stream.Seek(offset, origin);

        public override void SetLength(long value)
        {
            if (!this.writable)
            {
                throw new NotSupportedException("Stream is not writable");
            }
            this.Stream.SetLength(value);
        }

        /// <summary>
        /// Copies the whole content from position 0, then disposes this instance's base stream. It
        /// then adopts the destination's base stream, writable flag and Uri, and restores the
        /// earlier position. Afterwards both objects refer to the same underlying stream, so
        /// disposing either one disposes it for both.
        /// </summary>
        internal void CopyTo(PdfFileStream destination)
        {
            long originalPosition = this.baseStream.Position;
            this.baseStream.Position = 0;
            destination.baseStream.Position = 0;
            StreamExtensions.CopyTo(this.baseStream, destination.baseStream);
            this.baseStream.Dispose();
            this.baseStream = destination.baseStream;
            this.baseStream.Position = originalPosition;
            this.writable = destination.writable;
            this.Uri = destination.Uri;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.baseStream?.Dispose();
            }
            // Cleared even when not disposing, so that later calls fail through the Stream
            // property.
            this.baseStream = null;
            base.Dispose(disposing);
        }

        public override string ToString()
        {
            return this.Uri?.ToString() ?? base.ToString();
        }
    }
}
