// The byte reader of the content and CMap readers, over a stream that cannot seek.
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.IO
{
	internal sealed class NonSeekableByteStreamReader : IByteStreamReader
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool leaveOpen;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Stream stream;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int nextByte;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private long position;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int lineNumber = 1;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int linePosition = 1;

		public NonSeekableByteStreamReader(Stream stream, bool leaveOpen)
		{
			this.stream = stream;
			this.leaveOpen = leaveOpen;
			// One byte of lookahead, as in the seekable reader; -1 at the end of the stream.
			this.nextByte = this.stream.ReadByte();
		}

		public Stream Stream { get { return this.stream; } }

		/// <summary>
		/// The count of bytes read. The position can only move forward, by skipping bytes.
		/// </summary>
		public long Position
		{
			get { return this.position; }
			set
			{
				if (value < this.position)
					throw new NotSupportedException("The stream cannot seek back.");
				while (this.position < value && this.nextByte >= 0)
					Read();
			}
		}

		public int LineNumber { get { return this.lineNumber; } }

		public int LinePosition { get { return this.linePosition; } }

		public int Peek()
		{
			return this.nextByte;
		}

		public int Read()
		{
			var readByte = this.nextByte;
			if (readByte < 0)
				return readByte;
			this.nextByte = this.stream.ReadByte();
			this.position++;
			// CR LF counts as one line break, as in the writers.
			if (readByte == '\n' || (readByte == '\r' && this.nextByte != '\n'))
			{
				this.lineNumber++;
				this.linePosition = 1;
			}
			else
				this.linePosition++;
			return readByte;
		}

		public void ReplaceNext(int value)
		{
			this.nextByte = value;
		}

		public void Dispose()
		{
			if (!this.leaveOpen && this.stream != null)
				this.stream.Dispose();
			this.stream = null;
		}
	}
}
