/*
 * Base for forward-only readers. Current holds the current byte or character as an int, or -1 at
 * end, and ReadNext moves on. Dispose runs OnDisposing at most once.
 */
using System;

namespace RalsaLin.Mime.Serialization {
	internal abstract class Reader : IDisposable {
		// Methods

		protected abstract void OnDisposing();

		public abstract bool ReadNext();

		protected void Dispose(bool disposing) {
			if (!this.disposed) {
				if (disposing) {
					this.OnDisposing();
				}
				this.disposed = true;
			}
		}

		public void Dispose() {
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		// Properties

		public int Index {
			get;
			protected set;
		}

		public int Current {
			get;
			protected set;
		}

		// Fields

		private bool disposed;
	}
}
