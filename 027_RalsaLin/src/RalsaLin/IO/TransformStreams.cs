// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.IO
{
    internal abstract class NonSeekableTransformStream : TransformStream
    {
    }

    internal abstract class ReadOnlyTransformStream : NonSeekableTransformStream
    {
    }

    internal sealed class NonDisposableStream : TransformStream
    {
    }

    internal sealed class Crc32CalculatorStream : NonSeekableTransformStream
    {
    }
}
