/*
 * Abstract base for images sized in points. Dispose calls the virtual Dispose(true) at most once,
 * using the Disposed flag as a guard.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Drawing;
internal abstract class Image : IDisposable
{
    public abstract double PointWidth { get; }

    public abstract double PointHeight { get; }
    protected bool Disposed { get; private set; }

    public Size Size => new Size(PointWidth, PointHeight);

    public void Dispose()
    {
        if (Disposed)
        {
            return;
        }

        Dispose(true);
        Disposed = true;
    }

    protected virtual void Dispose(bool disposing)
    {
    }
}
