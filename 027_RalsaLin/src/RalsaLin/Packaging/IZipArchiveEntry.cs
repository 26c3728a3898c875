/*
 * A ZIP entry: its full name, compressed and uncompressed lengths, and a stream from Open.
 */
using System;
using System.IO;

namespace RalsaLin.Packaging
{
    internal interface IZipArchiveEntry
    {
        String FullName { get; }
        Int64 CompressedLength { get; }
        Int64 Length { get; }
        Stream Open();
    }
}
