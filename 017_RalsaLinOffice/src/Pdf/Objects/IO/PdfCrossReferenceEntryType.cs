/*
 * Classifies a cross-reference entry as undefined, free, or located through a table or a stream,
 * and is stored in one byte.
 */
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable
namespace RalsaLin.Office.Pdf.Objects.IO
{
    internal enum PdfCrossReferenceEntryType : byte
    {
        Undefined,
        [ UsedImplicitly ]
        Free,
        Table,
        Stream
    }
}
#pragma warning restore
