/*
 * Builds fixed PdfReaderSettings for CMap parsing. One builder gets an initial size from the
 * stream length, capped at 65536, when that length is positive. When the length is -1 or zero,
 * that builder uses the default constructor.
 */
using System;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Binary;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Pdf.Content.Text.IO
{
    [SuppressMessage("Microsoft.Design", "CA1001:TypesThatOwnDisposableFieldsShouldBeDisposable")]
    internal sealed class PdfCMapReaderSettings : PdfReaderSettings
    {
        internal PdfCMapReaderSettings(int cMapStreamLength)
            : base(
                new ByteArrayRefBuilder(),
                cMapStreamLength > 0 ? new ByteArrayRefBuilder(Math.Min(cMapStreamLength, 65536), 0.9) : new ByteArrayRefBuilder(),
                true,
                true,
                false,
                true,
                false,
                null
                )
        {
        }
    }
}
