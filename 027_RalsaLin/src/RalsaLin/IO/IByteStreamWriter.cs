/*
 * Writes a Stream one byte at a time, tracking position, line and column, and can look back one
 * byte with PeekPrevious.
 */
using System;
using System.IO;

namespace RalsaLin.IO
{
    internal interface IByteStreamWriter : IDisposable
    {
        Stream Stream { get; }
        Int64 Position { get; set; }

        Int32 LineNumber { get; }
        Int32 LinePosition { get; }

        Byte PeekPrevious();
        void Write(Byte value);
    }
}
