/*
 * Reads a string one UTF-16 code unit at a time, so Current can be above 255.
 */
using System;

namespace RalsaLin.Office.Mime.Serialization {
	internal sealed class StringReader : Reader
	{
		private string inner;

		public StringReader(string inner)
		{
			if (string.IsNullOrEmpty(inner))
				throw new ArgumentException("Inner string cannot be null or empty.", "inner");

			// The first character is loaded here, which is why an empty string is rejected.
			this.Current = inner[0];
			this.inner = inner;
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
				if(this.Index < this.inner.Length)
				{
					this.Current = this.inner[this.Index];
					return true;
				}
				this.Current = -1;
			}
			return false;
		}
	}
}
