/*
 * Reads a range of a byte list as a reader, ending at the last index in the range.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Mime.Serialization  {
	internal sealed class ListReader : Reader
	{
		private IList<byte> inner;
		private int listIndex;
		private int listEnd;

		public ListReader(IList<byte> inner) : this(inner, 0, inner.Count) {}
		public ListReader(IList<byte> inner, int index, int count)
		{
			if (inner == null)
				throw new ArgumentNullException("inner");

			this.inner = inner;
			this.listIndex = index;
			// listEnd is inclusive, so index 2 with count 3 gives listEnd 4. A count of 0 makes
			// listEnd fall below listIndex, and the reader starts at its end.
			this.listEnd = index + count - 1;
			this.Current = this.listIndex > this.listEnd ? -1 : inner[this.listIndex];
		}

		protected override void OnDisposing()
		{
			this.inner = null;
		}

		public override bool ReadNext()
		{
			if (this.Current >= 0)
			{
				this.Index++;
				this.listIndex++;
				if (this.listIndex <= this.listEnd)
				{
					this.Current = this.inner[this.listIndex];
					return true;
				}
				this.Current = -1;
			}
			return false;
		}
	}
}
