/*
 * Extension helpers over Stream. Whole or partial contents are copied to arrays, memory streams or
 * other streams through a per-thread shared copy buffer. Regex searches scan the stream in
 * fixed-size char windows that overlap by matchMaxLength - 1, so a match crossing a window edge is
 * still seen. Non-seekable streams are wrapped in seekable transforms, and a MemoryStream's
 * underlying buffer can be read directly. Each byte becomes one char of the same value, so
 * patterns see raw byte values.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;

namespace RalsaLin.IO
{
	// Internal stream extensions
	internal static class StreamExtensions
	{
		private const int _DefaultCopyBufferSize = 81920;

		#region Methods

		/// <summary>
		/// A MemoryStream copies its own contents. A seekable stream is read from position 0 into
		/// an array sized to Length. Any other stream is copied from its current position into a
		/// temporary memory stream.
		/// </summary>
		public static byte[] ToArray(this Stream stream)
		{
			if (stream is MemoryStream memoryStream)
			{
				return memoryStream.ToArray();
			}

			if (stream.CanSeek)
			{
				byte[] streamData = new byte[stream.Length];
				if (stream.Position != 0)
				{
					stream.Position = 0;
				}

				stream.ReadByteArray(streamData);
				return streamData;
			}

			using (memoryStream = new MemoryStream())
			{
				StreamHelper.CopyStream(stream, memoryStream);
				return memoryStream.ToArray();
			}
		}

		/// <summary>
		/// The internal buffer itself is returned when its length equals the data length, which
		/// avoids a copy; the caller then shares that array with the stream. Otherwise, or when
		/// GetBuffer refuses access, a trimmed copy is returned.
		/// </summary>
		public static byte[] GetBufferOrToArray(this Stream stream)
		{
			if (stream is MemoryStream memoryStream)
			{
				try
				{
					var buffer = memoryStream.GetBuffer();
					return buffer.Length == memoryStream.Length ? buffer : memoryStream.ToArray();
				}
				catch (UnauthorizedAccessException)
				{
					return memoryStream.ToArray();
				}
			}

			return stream.ToArray();
		}

		/// <summary>
		/// position receives the absolute stream position where the match starts, or -1 if there is
		/// none. Left-to-right searches forward from the current position; right-to-left searches
		/// backward from it.
		/// </summary>
		public static Match Match(this Stream stream, Regex regex, int matchMaxLength, long searchLength, int bufferLength, out long position)
		{
			var startPosition = stream.Position;
			var buffer = new char[bufferLength];

			Match match;
			if (regex.RightToLeft)
			{
				long searchStart;
				match = MatchRightToLeft(stream, regex, matchMaxLength, searchLength, buffer, out searchStart);
				position = match.Success ? startPosition - searchStart : -1;
			}
			else
			{
				long searchStart;
				match = MatchLeftToRight(stream, regex, matchMaxLength, searchLength, buffer, out searchStart);
				position = match.Success ? startPosition + searchStart : -1;
			}

			return match;
		}

		private static Match MatchLeftToRight(this Stream stream, Regex regex, int matchMaxLength, long searchLength, char[] buffer, out long offset)
		{
			// offset counts chars from the start position to the current window; on success it
			// becomes the match's distance from that start.
			var match = System.Text.RegularExpressions.Match.Empty;
			offset = 0;

			do
			{
				var start = 0;

				// From the second window on, the last matchMaxLength - 1 chars of the previous
				// window are moved to the front, and offset steps back by the same amount. With a
				// 1024-char buffer and matchMaxLength 16, 15 chars are carried over and offset
				// goes from 1024 to 1009.
				if (offset > 0)
				{
					// Left/Right overlap buffer
					start = matchMaxLength - 1;
					Array.Copy(buffer, buffer.Length - start, buffer, 0, start);
					offset -= start;
				}

				// Fill remaining buffer
				var length = start;
				while (length < buffer.Length)
				{
					var readByte = stream.ReadByte();
					if (readByte < 0)
						break;

					buffer[length++] = (char)readByte;
				}

				// Do regex
				match = regex.Match(new string(buffer, 0, length));

				// If success found return
				if (match.Success)
				{
					offset += match.Index;
					break;
				}

				// Return if reached end of stream
				if (length < buffer.Length)
					break;

				// A window shorter than the buffer means the stream has ended, so the loop has
				// already stopped. Otherwise it advances one full window and continues while
				// offset is below searchLength.
				offset += buffer.Length;

			} while (offset < searchLength);

			return match;
		}

		/// <summary>
		/// Walks backwards through the stream. Each window is read forwards into the buffer, and
		/// the first matchMaxLength - 1 chars of the previous, later window are kept at the
		/// buffer's end as overlap.
		/// </summary>
		private static Match MatchRightToLeft(this Stream stream, Regex regex, int matchMaxLength, long searchLength, char[] buffer, out long offset)
		{
			var match = System.Text.RegularExpressions.Match.Empty;
			// bufferData is the number of bytes actually rewound; it is less than a full buffer
			// only near the start of the stream.
			var bufferData = stream.Position - stream.Seek(-Math.Min(stream.Position, buffer.Length), SeekOrigin.Current); // rewind a full buffer
			offset = 0;

			do
			{
				var start = 0;

				if (offset > 0)
				{
					// Left/Right overlap buffer
					start = matchMaxLength - 1;
					Array.Copy(buffer, 0, buffer, buffer.Length - start, start);
					offset -= start;

					// Seeks back over the window just read plus the next window minus the overlap,
					// clamped at the stream start; bufferData becomes the number of new bytes to
					// read before the previous window.
					bufferData = stream.Position - buffer.Length - stream.Seek(-Math.Min(stream.Position, buffer.Length * 2 - start), SeekOrigin.Current); // re-rewind a buffer into overlap space
				}

				// Fill remaining buffer
				var dataStart = buffer.Length - start;
				// readStart is above 0 only when fewer bytes were available than there was space,
				// meaning the stream start was reached. The regex then sees only the filled part,
				// and the loop stops after this window.
				var readStart = dataStart - (int)bufferData;
				for (var i = readStart; i < dataStart; i++)
				{
					var readByte = stream.ReadByte();
					buffer[i] = (char)readByte;
				}

				// Do regex
				match = regex.Match(new string(buffer, readStart, buffer.Length - readStart));

				// If success found return 
				if (match.Success)
				{
					// Turns the match index into its distance back from the start position, which
					// Match subtracts to get the absolute position.
					offset += buffer.Length - (readStart + match.Index);
					break;
				}

				// Return if searched whole buffer
				if (readStart > 0)
					break;

				offset += buffer.Length;

			} while (offset < searchLength);

			return match;
		}

		/// <summary>
		/// Marked [ThreadStatic] so each thread has its own shared buffer, created lazily in the
		/// property because such a field gets no per-thread initializer.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[ThreadStatic]
		private static SharedArray<byte> defaultCopyBuffer;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static SharedArray<byte> DefaultCopyBuffer
		{
			get
			{
				if (defaultCopyBuffer == null)
				{
					defaultCopyBuffer = new SharedArray<byte>(_DefaultCopyBufferSize);
				}
				return defaultCopyBuffer;
			}
		}

		/// <summary>
		/// Starts from the 81920-byte default and shrinks it to the bytes left in a seekable
		/// stream. Length 1000 at position 400 gives 600; a position at or past Length gives 1.
		/// </summary>
		private static int CalculateCopyBufferSize(this Stream stream)
		{
			int bufferSize = _DefaultCopyBufferSize;

			if (stream.CanSeek)
			{
				long length = stream.Length, position = stream.Position;
				if (length <= position) // length is less than or equal to position 
				{
					// may happen if stream was truncated
					bufferSize = 1;
				}
				else
				{
					long remaining = length - position;
					if (remaining > 0)   // In the case of a 0 length stream 	
					{
						// number of bytes remaining is less than the buffer size.
						bufferSize = (int)Math.Min(bufferSize, remaining);
					}
				}
			}

			return bufferSize;
		}

		/// <summary>
		/// Copies up to count bytes and returns true only when the source ran out before count
		/// bytes were copied.
		/// </summary>
		public static bool CopyToCount(this Stream source, Stream destination, int count)
		{
			var sharedBuffer = DefaultCopyBuffer;
			var buffer = sharedBuffer.Rent(Math.Min(count, source.CalculateCopyBufferSize()));
			int read;
			// We loop and read until we reach the count
			// At the end of the loop, the count of bytes should be equal to 0
			while ((read = source.Read(buffer, 0, Math.Min(count, buffer.Length))) != 0 && count > 0)
			{
				destination.Write(buffer, 0, read);
				count -= read;
			}
			sharedBuffer.Return(buffer);
			return count > 0 && read == 0;
		}

		/// <summary>
		/// Reading through ReadByteArray fills the whole buffer on each pass unless the source
		/// ends.
		/// </summary>
		public static void CopyTo(this Stream source, Stream destination, int bufferSize)
		{
			var sharedBuffer = DefaultCopyBuffer;
			var buffer = sharedBuffer.Rent(bufferSize);
			int read;
			while ((read = source.ReadByteArray(buffer)) != 0)
				destination.Write(buffer, 0, read);
			sharedBuffer.Return(buffer);
		}

		public static void CopyTo(this Stream source, Stream destination)
		{
			CopyTo(source, destination, source.CalculateCopyBufferSize());
		}

		/// <summary>
		/// The stream itself is returned when it is already a MemoryStream whose writability
		/// matches; otherwise a copy of the remaining data is returned.
		/// </summary>
		public static MemoryStream AsMemory(this Stream stream, bool writable = true)
		{
			return stream as MemoryStream is MemoryStream memory && memory.CanWrite == writable ? memory : stream.ToMemory(writable);
		}

		public static MemoryStream ToMemory(this Stream stream, bool writable = true)
		{
			var memoryStream = new MemoryStream();
			stream.CopyTo(memoryStream);

			memoryStream.Position = 0;
			if (!writable)
			{
				// For a read-only result, the copied bytes are wrapped in a non-writable
				// MemoryStream positioned at 0.
				memoryStream = new MemoryStream(memoryStream.ToArray(), writable);
			}

			return memoryStream;
		}

		/// <summary>
		/// Seekable streams are returned unchanged. Others are wrapped according to whether they
		/// read, write or both, and a stream that does neither is treated as disposed.
		/// </summary>
		public static Stream AsSeekable(this Stream stream)
		{
			if (stream.CanSeek)
				return stream;

			if (stream.CanRead && !stream.CanWrite)
				return new InReadOutSeekTransformStream(stream);

			if (!stream.CanRead && stream.CanWrite)
				return new InWriteOutReadSeekTransformStream(stream);

			if (stream.CanRead && stream.CanWrite)
				return new InReadWriteOutSeekTransformStream(stream);

			throw new ObjectDisposedException(nameof(stream));
		}

		#region MemoryStream.TryGetBuffer(ArraySegment<byte>)

		/// <summary>
		/// MemoryStream.TryGetBuffer is looked up by reflection once, when the type loads; when the
		/// delegate is null, GetBuffer is tried instead.
		/// </summary>
		private static readonly TryGetBufferDelegate tryGetBuffer = ReflectionHelper.CreateMethodDelegate<TryGetBufferDelegate>(typeof(MemoryStream), nameof(TryGetBuffer), isStatic: false);
		private delegate bool TryGetBufferDelegate(MemoryStream memoryStream, out ArraySegment<byte> buffer);

		public static bool TryGetBuffer(this Stream stream, out ArraySegment<byte> buffer)
		{
			if (stream is MemoryStream memory)
			{
				if (tryGetBuffer != null)
				{
					return tryGetBuffer(memory, out buffer);
				}
				try
				{
					// The segment covers only the written Length, not the whole capacity of the
					// buffer.
					buffer = new ArraySegment<byte>(memory.GetBuffer(),
						0, Convert.ToInt32(memory.Length));
					return true;
				}
				catch (UnauthorizedAccessException)
				{
					// MemoryStream is created with MemoryStream(), MemoryStream(false),
					// MemoryStream(0), MemoryStream(0, false).
				}
			}
			buffer = default(ArraySegment<byte>);
			return false;
		}
		#endregion
		#endregion
	}
}
