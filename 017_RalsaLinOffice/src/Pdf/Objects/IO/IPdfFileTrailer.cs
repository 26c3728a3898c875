/*
 * Describes the trailer of a PDF file section: the object count, the offset of the previous
 * section, the root, encryption, info and ID entries, and the section's source dictionary and file
 * objects, which it can seal.
 */
using System.Diagnostics;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects.IO
{
    internal interface IPdfFileTrailer
    {
        int Size { get; }
        long? Prev { get; }

        [ NotNull, DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        PdfDictionary Root { get; }
        PdfDictionary? Encrypt { get; }
        PdfDictionary? Info { get; }
        PdfArray? ID { get; }

        PdfDictionary? Source { get; }
        PdfFileObjectCollection FileObjects { get; }

        void Seal();
    }
}
#pragma warning restore
