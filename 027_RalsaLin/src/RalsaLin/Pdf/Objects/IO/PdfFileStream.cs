/*
 * Presents a caller-supplied or path-opened stream as a seekable PDF file stream. GetBaseStream
 * wraps streams that cannot seek in transform streams. Writing is gated by a writable flag that is
 * separate from the base stream's own ability to write. After Dispose the base stream is null:
 * members that go through Stream throw ObjectDisposedException, while the Can* properties return
 * false. CopyTo moves the content into another PdfFileStream and takes over that stream's base
 * stream, flag and Uri.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;

using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO
{
	///////////////////////////////////////////////////////////////////
	internal sealed class PdfFileStream : Stream
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Stream? baseStream;

		/// <summary>
		/// Checked by Write, WriteByte and SetLength, so writes fail even when the base stream
		/// itself can write.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool writable;

		///////////////////////////////////////////////////////////////
		internal static PdfFileStream Open(string? path, bool write, bool writable)
		{
			if (path == null)
				throw new ArgumentNullException(nameof(path));

			// The resolved location is returned through uri and kept for error messages and
			// ToString.
			var stream = StreamHelper.Open(path, write, writable, out var uri);

			// A null stream means the path could not be turned into a stream on this platform.
			if (stream == null)
				throw new PlatformNotSupportedException($".NET platform on which the current code is executing doesn't support retrieving {typeof(Stream).FullName} from a non-file path. As a workaround, use overload that accepts {typeof(Stream).FullName} instead of {typeof(String).FullName} path.");

			return new PdfFileStream(uri, stream, writable);
		}

		internal PdfFileStream(Uri? uri, Stream stream, bool writable)
		{
			if (stream == null)
				throw new ArgumentNullException(nameof(stream));

			Uri = uri;
			this.baseStream = GetBaseStream(uri, stream);
			this.writable = writable;
		}

		/// <summary>
		/// Read-write and read-only streams pass through unchanged if they can already seek;
		/// otherwise they are wrapped. A write-only stream is always wrapped. A stream that can
		/// neither read nor write is rejected as an invalid PDF file stream at offset 0.
		/// </summary>
		private static Stream GetBaseStream(Uri? uri, Stream stream)
		{
			return stream.CanRead && stream.CanWrite // read-write stream without Seek method or even both
				? stream.CanSeek ? stream : new InReadWriteOutSeekTransformStream(stream)
				: stream.CanRead // read-only stream
				? stream.CanSeek ? stream : new InReadOutSeekTransformStream(stream)
				: stream.CanWrite // write-only stream
				? new InWriteOutReadSeekTransformStream(stream)
				: throw new InvalidPdfFileException(Messages.InvalidPdfFileStream(uri), 0);
		}

		///////////////////////////////////////////////////////////////
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Uri? Uri { get; private set; }

		///////////////////////////////////////////////////////////////
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Stream Stream => baseStream ?? throw new ObjectDisposedException(nameof(PdfFileStream));

		// can be read
		public override bool CanRead => baseStream?.CanRead ?? false;

		// can write
		public override bool CanWrite => writable && (baseStream?.CanWrite ?? false);

		// can seek
		public override bool CanSeek => baseStream?.CanSeek ?? false;

		public override long Position { get => Stream.Position; set => Stream.Position = value; }
		public override long Length => Stream.Length;

		///////////////////////////////////////////////////////////////
		public override int ReadTimeout { get => Stream.ReadTimeout; set => Stream.ReadTimeout = value; }

		public override int WriteTimeout { get => Stream.WriteTimeout; set => Stream.WriteTimeout = value; }

		///////////////////////////////////////////////////////////////
		public override int Read(byte[] buffer, int offset, int count) => Stream.Read(buffer, offset, count);

		public override int ReadByte() => Stream.ReadByte();

		///////////////////////////////////////////////////////////////
		public override void Write(byte[] buffer, int offset, int count)
		{
			// This check runs before the base stream is touched, so nothing is written when the
			// flag is off.
			if (!writable)
				throw new NotSupportedException("Stream is not writable");

			Stream.Write(buffer, offset, count);
		}

		public override void WriteByte(byte value)
		{
			if (!writable)
				throw new NotSupportedException("Stream is not writable");

			Stream.WriteByte(value);
		}

		///////////////////////////////////////////////////////////////
		public override void Flush() => Stream.Flush();

		public override long Seek(long offset, SeekOrigin origin) => Stream.Seek(offset, origin);

		public override void SetLength(long value)
		{
			if (!writable)
				throw new NotSupportedException("Stream is not writable");

			Stream.SetLength(value);
		}

		///////////////////////////////////////////////////////////////
		internal void CopyTo(PdfFileStream destination)
		{
			// The current position is saved so that reading resumes at the same offset in the new
			// base stream.
			long position = baseStream!.Position;
			// Both streams are rewound so that the whole content is copied from the start into the
			// start of the destination.
			baseStream.Position = 0L;
			destination.baseStream!.Position = 0L;
			StreamExtensions.CopyTo(baseStream, destination.baseStream);
			// The old base stream is disposed here. Afterward this instance and destination share
			// one base stream, so disposing either one closes it for both.
			baseStream.Dispose();
			baseStream = destination.baseStream;
			baseStream.Position = position;
			writable = destination.writable;
			Uri = destination.Uri;
		}

		///////////////////////////////////////////////////////////////
		protected override void Dispose(bool disposing)
		{
			// The base stream is disposed only on explicit disposal, but the reference is cleared
			// in both cases.
			if (disposing)
				baseStream?.Dispose();

			baseStream = null;

			base.Dispose(disposing);
		}

		///////////////////////////////////////////////////////////////
		public override string ToString() => Uri?.ToString() ?? base.ToString();
	}
}
