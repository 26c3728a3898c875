/*
 * Declares disposable wrappers around pooled array segments that can clone themselves, optionally
 * at a new size. It also declares a resizable form that can optionally keep its contents.
 */
using System;
using System.Buffers;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Drawing.Imaging
{
    internal interface IArrayContainer<T> : IDisposable
    {
        ArrayPool<T> ArrayPool { get; }
        ArraySegment<T> Value { get; }
        IResizeableArray<T> Clone(int? newSize = null);
    }

    internal interface IResizeableArray<T> : IArrayContainer<T>
    {
        void Resize(int newSize, bool keepContents = false);
    }
}
