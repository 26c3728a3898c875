/*
 * Holds the file I/O contracts: a disposable security handler that transforms bytes,
 * cross-reference entry kinds and section states.
 */
using System;
using System.IO;

namespace RalsaLin.Pdf.Objects.IO {
    internal interface IPdfSecurityHandler : IDisposable {
        /// <summary>
        /// Takes its input as a range given by index and count, and returns its output as a
        /// separate buffer, offset and length.
        /// </summary>
        bool Transform(PdfStreamDataMode mode, PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, PdfStream stream, out byte[] outBytes, out int outIndex, out int outCount);
    }

    /// <summary>
    /// Stored as a byte, and Undefined (0) is the default.
    /// </summary>
    internal enum PdfCrossReferenceEntryType : byte {
        Undefined,
        Free,
        Table,
        Stream
    }

    internal enum PdfFileSectionState {
        Initialized,
        Reading,
        Writing
    }
}
