/*
 * Exposes a Stream as a reader one byte at a time. The first byte is read when the reader is
 * built, and an empty stream is rejected.
 */
using System;
using System.IO;

namespace RalsaLin.Office.Mime.Serialization
{
	internal sealed class StreamReader : Reader
	{
		private bool leaveOpen;
		private Stream inner;

		public StreamReader(Stream inner, bool leaveOpen)
		{
			if (inner == null)
				throw new ArgumentNullException("inner");

			this.Current = inner.ReadByte();
			if (this.Current < 0)
				throw new ArgumentException("Stream cannot be empty.", "inner");
			this.inner = inner;
			this.leaveOpen = leaveOpen;
		}

		protected override void OnDisposing()
		{
			if (this.inner != null)
			{
				if (!this.leaveOpen)
					this.inner.Dispose();
				this.inner = null;
			}
		}

		public override bool ReadNext()
		{
			if (this.Current >= 0)
			{
				this.Index++;
				// ReadByte returns -1 at the end of the stream, which is also this reader's end
				// marker.
				this.Current = this.inner.ReadByte();
				return this.Current >= 0;
			}
			return false;
		}
	}
}
