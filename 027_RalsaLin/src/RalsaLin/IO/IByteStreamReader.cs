/*
 * Reads a Stream one byte at a time, exposing position, line and column; Peek, Read and
 * ReplaceNext pass bytes widened to Int32.
 */
using System;
using System.IO;

namespace RalsaLin.IO
{
    internal interface IByteStreamReader : IDisposable
    {
        Stream Stream { get; }
        Int64 Position { get; set; }

        Int32 LineNumber { get; }
        Int32 LinePosition { get; }

        Int32 Peek();
        Int32 Read();
        void ReplaceNext(Int32 nextByte);
    }
}
