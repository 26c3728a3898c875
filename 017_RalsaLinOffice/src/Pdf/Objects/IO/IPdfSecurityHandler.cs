using System;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects.IO
{
    /// <summary>
    /// The handler owns its key material, so dispose it when finished.
    /// </summary>
    internal interface IPdfSecurityHandler : IDisposable
    {
        // With some stream decoders, the output may be equal to the input.
        // Because a user of this code may want to change the content of the
        // output, or upon a failure not to alter the input, the input must
        // never be changed.
        bool Transform(
            PdfStreamDataMode mode, PdfIndirectObjectIdentifier id,
            byte[] bytes, int index, int count,
            PdfStream stream,
            out byte[] outBytes, out int outIndex, out int outCount );
    }
}
#pragma warning restore
