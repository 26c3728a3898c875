/*
 * Joins two readers into one sequence. The first reader is drained, then the second, and the
 * second's current character is used as-is because readers are positioned on their first character
 * when constructed. When the first reader is exhausted and not left open, it is disposed at the
 * switch.
 */
using System;

namespace RalsaLin.Office.Mime.Serialization  {
	internal sealed class ConcatReader : Reader
	{
		private bool leaveOpen;
		private Reader first;
		private Reader second;

		public ConcatReader(Reader first, Reader second, bool leaveOpen)
		{
			if (first == null)
				throw new ArgumentNullException("first");
			if (second == null)
				throw new ArgumentNullException("second");

			// If the first reader is already at its end, the second takes its place and no switch
			// is left for later.
			if (first.Current < 0)
				this.first = second;
			else
			{
				this.first = first;
				this.second = second;
			}
			this.Current = this.first.Current;
			this.leaveOpen = leaveOpen;
		}

		protected override void OnDisposing()
		{
			if (this.first != null)
			{
				if (!this.leaveOpen)
					this.first.Dispose();
				this.first = null;
			}

			if (this.second != null)
			{
				if (!this.leaveOpen)
					this.second.Dispose();
				this.second = null;
			}
		}

		public override bool ReadNext()
		{
			if (this.Current >= 0)
			{
				this.Index++;
				if (this.first.ReadNext())
				{
					this.Current = this.first.Current;
					return true;
				}

				// Switching takes the second reader's already-loaded Current; an empty second
				// reader makes this call return false.
				if (this.second != null)
				{
					if (!this.leaveOpen)
						this.first.Dispose();

					this.first = this.second;
					this.Current = this.first.Current;
					return this.Current >= 0;
				}
				this.Current = -1;
			}
			return false;
		}
	}
}
