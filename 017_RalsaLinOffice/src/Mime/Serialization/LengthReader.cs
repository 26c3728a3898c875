/*
 * Limits an inner reader to a fixed number of characters, starting from its current one, and
 * reports the end after that many. If the inner reader runs out first, an end-of-stream error is
 * thrown.
 */
using System;

namespace RalsaLin.Office.Mime.Serialization
{
	internal sealed class LengthReader : Reader
	{
		private bool leaveOpen;
		private Reader inner;
		private readonly int length;

		public LengthReader(Reader inner, bool leaveOpen, int length)
		{
			if (inner == null)
				throw new ArgumentNullException("inner");
			// A zero or negative length is rejected, so the window always holds at least the inner
			// reader's current character.
			if (length <= 0)
				throw new ArgumentOutOfRangeException("length", "Lenght cannot be negative or zero.");
			if (inner.Current < 0)
				throw new ArgumentException("Reader cannot be at the end of stream.", "inner");

			this.Current = inner.Current;
			this.inner = inner;
			this.leaveOpen = leaveOpen;
			this.length = length;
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
				// Stopping early is an error only if the window still expected more characters.
				// Running out exactly at the last one is allowed.
				if (!this.inner.ReadNext() && this.Index + 1 < this.length)
					CharProcessor.ThrowEndOfStream();
				// With length 3, Index moves 0→1→2 while characters are returned, and the third
				// call reaches 3 and ends. Because inner was advanced first, it ends up on the
				// character after the window.
				this.Index++;
				if (this.Index < this.length)
				{
					this.Current = this.inner.Current;
					return true;
				}
				this.Current = -1;
			}
			return false;
		}
	}
}
