/*
 * Base class for forward-only readers. Current holds the character at position Index, or a
 * negative value at the end, and ReadNext advances it. Subclasses release their sources in
 * OnDisposing.
 */
using System;

namespace RalsaLin.Office.Mime.Serialization  {
	internal abstract class Reader : IDisposable
	{
		private bool disposed;

		public int Index { get; protected set; }
		public int Current { get; protected set; }

		protected abstract void OnDisposing();
		public abstract bool ReadNext();

		protected void Dispose(bool disposing)
		{
			// The flag makes repeated Dispose calls run OnDisposing only once.
			if (!this.disposed)
			{
				if (disposing)
					OnDisposing();
				this.disposed = true;
			}
		}
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}
	}
}
