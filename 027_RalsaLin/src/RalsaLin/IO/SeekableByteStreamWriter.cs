/*
 * Writes bytes to a seekable stream, remembering the last byte written so callers can peek at it
 * and counting a column within the current line. Setting Position re-reads the byte just before
 * the target so the previous-byte view matches the new spot.
 */
using System.Diagnostics;
using System.IO;

namespace RalsaLin.IO
{
	// Internal seekable byte stream writer
	internal sealed class SeekableByteStreamWriter : IByteStreamWriter
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool leaveOpen;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Stream stream;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private byte previousByte = (byte)'\n';
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int linePosition = -1;

		public SeekableByteStreamWriter(Stream stream, bool leaveOpen)
		{
			this.stream = stream;
			this.leaveOpen = leaveOpen;
		}

		public Stream Stream { get { return this.stream; } }

		#region IByteStreamWriter Members

		public long Position
		{
			get
			{
				return this.stream.Position;
			}
			set
			{
				// Position 0 has no byte before it, so the previous byte becomes zero rather than
				// a newline, and the line position is left as it was.
				if (value == 0)
				{
					this.stream.Position = 0;
					this.previousByte = (byte)'\0';
					return;
				}
				// Reading the byte before the target leaves the stream exactly at value, ready for
				// the next write.
				this.stream.Position = value - 1;
				var readByte = this.stream.ReadByte();
				this.previousByte = readByte < 0 ? (byte)'\0' : (byte)readByte;
			}
		}

		public int LineNumber
		{
			get { return -1; }
		}

		public int LinePosition
		{
			get { return this.linePosition; }
		}

		public byte PeekPrevious()
		{
			return this.previousByte;
		}

		public void Write(byte value)
		{
			// A new line starts after \n, or after a \r that is not followed by \n, so in \r\n the
			// \n stays on the old line. Writing 'a','\r','\n','b' gives positions 1, 2, 3, then 1.
			if (this.previousByte == (byte)'\n' ||
				(this.previousByte == (byte)'\r' && value != (byte)'\n')) // Mac
			{
				this.linePosition = 0;
			}
			this.previousByte = value;
			this.stream.WriteByte(value);
			this.linePosition++;
		}

		#endregion

		#region IDispose Members

		public void Dispose()
		{
			// Dispose the stream
			if (!this.leaveOpen && this.stream != null)
			{
				this.stream.Dispose();
				this.stream = null;
			}
		}

		#endregion
	}
}
