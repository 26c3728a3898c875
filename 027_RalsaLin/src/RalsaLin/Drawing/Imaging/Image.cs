/*
 * An abstract image with a size in points and a Dispose that calls the overridable Dispose(bool)
 * at most once, then marks the image disposed.
 */
using System;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging
{
	internal abstract class Image : IDisposable
	{
		protected bool Disposed { get; private set; }

		public abstract double PointWidth { get; }

		public abstract double PointHeight { get; }

		public Size Size => new Size(PointWidth, PointHeight);

		public void Dispose()
		{
			if(!Disposed)
			{
				Dispose(true);
				Disposed = true;
			}
		}

		protected virtual void Dispose(bool disposing)
		{
		}
	}
}
