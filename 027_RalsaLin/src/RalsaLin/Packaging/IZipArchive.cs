/*
 * A disposable ZIP archive whose entries can be listed, looked up by name, or created either
 * compressed or stored.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Packaging
{
    internal interface IZipArchive : IDisposable
    {
        IEnumerable<IZipArchiveEntry> Entries { get; }
        IZipArchiveEntry GetEntry(String entryName);
        IZipArchiveEntry CreateEntry(String entryName, Boolean compressed);
    }
}
