/*
 * Wraps a disposable bitmap frame that can be cloned or retrieved as a specific native frame type.
 */
using System;

namespace RalsaLin.Drawing.Imaging.NativeBitmapFrames
{
    internal interface IBitmapFrameContainer : IDisposable
    {
        BitmapFrame BitmapFrame { get; }
        IBitmapFrameContainer Clone();
        bool TryGetAs<TBitmapFrame>(out TBitmapFrame result) where TBitmapFrame : NativeBitmapFrame, new();
    }
}
