// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.IO
{
    internal abstract class NonSeekableTransformStream : TransformStream
    {
        protected NonSeekableTransformStream(System.IO.Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
        }
    }

    internal abstract class ReadOnlyTransformStream : NonSeekableTransformStream
    {
        protected ReadOnlyTransformStream(System.IO.Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
        }
    }

    /// <summary>
    /// A view of a stream that the readers may dispose: disposing it leaves the base stream open and
    /// this view usable, so its owner can hand it out again (and disposes the base stream itself).
    /// </summary>
    internal sealed class NonDisposableStream : TransformStream
    {
        public NonDisposableStream(System.IO.Stream baseStream)
            : base(baseStream, true)
        {
        }

        protected override void Dispose(bool disposing)
        {
        }
    }

    /// <summary>A stream that passes everything to its base stream unchanged.</summary>
    internal sealed class IdentityTransformStream : TransformStream
    {
        public IdentityTransformStream(System.IO.Stream baseStream, bool leaveOpen)
            : base(baseStream, leaveOpen)
        {
        }
    }

    internal sealed class Crc32CalculatorStream : NonSeekableTransformStream
    {
    }
}
