/*
 * Reads bytes from a seekable stream while holding one byte of lookahead in nextByte. The
 * constructor and every Position set read that byte ahead. Peek returns it, Read returns it and
 * fetches the next one, and ReplaceNext overwrites it.
 */
using System.Diagnostics;
using System.IO;

namespace RalsaLin.IO
{
	// Internal seekable byte stream reader
	internal sealed class SeekableByteStreamReader : IByteStreamReader
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool leaveOpen;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Stream stream;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int nextByte;

		public SeekableByteStreamReader(Stream stream, bool leaveOpen)
		{
			this.stream = stream;
			this.leaveOpen = leaveOpen;

			this.nextByte = this.stream.ReadByte();
		}

		public Stream Stream { get { return this.stream; } }

		#region IByteStreamReader Members

		public long Position
		{
			get
			{
				// While a byte is held, the stream is one ahead of the reader: stream position 5
				// gives 4. At end of stream (-1) no byte is held, so no correction is made.
				return this.stream.Position - (this.nextByte < 0 ? 0 : 1);
			}
			set
			{
				this.stream.Position = value;
				this.nextByte = this.stream.ReadByte();
			}
		}

		public int LineNumber
		{
			get { return -1; }
		}

		public int LinePosition
		{
			get { return -1; }
		}

		public int Peek()
		{
			return this.nextByte;
		}

		public int Read()
		{
			if (this.nextByte >= 0)
			{
				var readByte = this.nextByte;
				this.nextByte = this.stream.ReadByte();
				return readByte;
			}
			// At end of stream this keeps returning -1 without touching the stream.
			return this.nextByte;
		}

		public void ReplaceNext(int value)
		{
			this.nextByte = value;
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
