/*
 * A read-only view of trailer entries plus their backing dictionary and file object collection;
 * Seal is its only method.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Objects.IO {
    internal interface IPdfFileTrailer {
        int Size { get; }
        long? Prev { get; }

        /// <summary>
        /// The Never state hides Root from debugger variable windows.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary Root { get; }
        PdfDictionary Encrypt { get; }
        PdfDictionary Info { get; }
        PdfArray ID { get; }

        PdfDictionary Source { get; }
        PdfFileObjectCollection FileObjects { get; }

        void Seal();
    }
}
