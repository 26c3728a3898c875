/*
 * Declares a disposable, cloneable holder of a bitmap frame that can be asked for the frame as a
 * native frame type.
 */
namespace RalsaLin.Office.Drawing.Imaging.NativeBitmapFrames
{
    using System;
    using System.Buffers;
    using System.Collections.Concurrent;

    internal interface IBitmapFrameContainer : IDisposable
    {
        BitmapFrame BitmapFrame { get; }
        IBitmapFrameContainer Clone();
        bool TryGetAs<TBitmapFrame>(out TBitmapFrame result) where TBitmapFrame : NativeBitmapFrame, new();
    }
}
