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

    internal sealed class NonDisposableStream : TransformStream
    {
    }

    internal sealed class Crc32CalculatorStream : NonSeekableTransformStream
    {
    }
}
