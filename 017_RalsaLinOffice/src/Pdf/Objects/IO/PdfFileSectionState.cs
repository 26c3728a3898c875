/*
 * Tracks whether a file section has just been initialized, is being read, or is being written.
 */
using System.Diagnostics.CodeAnalysis;

#pragma warning disable
namespace RalsaLin.Office.Pdf.Objects.IO
{
    internal enum PdfFileSectionState
    {
        Initialized,
        Reading,
        Writing
    }
}
#pragma warning restore
