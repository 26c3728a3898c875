// The byte writer of the content and CMap writers, over a stream that need not seek.
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.IO
{
	internal sealed class NonSeekableByteStreamWriter : IByteStreamWriter
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool leaveOpen;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Stream stream;
		/// <summary>Starting at '\n' makes the first byte begin a line, as in the seekable writer.</summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private byte previousByte = (byte)'\n';
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private long position;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int lineNumber;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int linePosition = -1;

		public NonSeekableByteStreamWriter(Stream stream, bool leaveOpen)
		{
			this.stream = stream;
			this.leaveOpen = leaveOpen;
		}

		public Stream Stream { get { return this.stream; } }

		/// <summary>The count of bytes written; it cannot be set to another value.</summary>
		public long Position
		{
			get { return this.position; }
			set
			{
				if (value != this.position)
					throw new NotSupportedException("The stream cannot seek.");
			}
		}

		public int LineNumber { get { return this.lineNumber; } }

		public int LinePosition { get { return this.linePosition; } }

		public byte PeekPrevious()
		{
			return this.previousByte;
		}

		public void Write(byte value)
		{
			if (this.previousByte == (byte)'\n' ||
				(this.previousByte == (byte)'\r' && value != (byte)'\n'))
			{
				this.lineNumber++;
				this.linePosition = 0;
			}
			this.previousByte = value;
			this.stream.WriteByte(value);
			this.position++;
			this.linePosition++;
		}

		public void Dispose()
		{
			if (!this.leaveOpen && this.stream != null)
				this.stream.Dispose();
			this.stream = null;
		}
	}
}
