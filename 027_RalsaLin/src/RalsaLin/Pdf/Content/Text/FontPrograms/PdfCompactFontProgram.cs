/*
 * Font program subtype that adds no behavior; its constructor only forwards the data stream to the
 * base class.
 */
namespace RalsaLin.Pdf.Content.Text.FontPrograms
{
    using System.Diagnostics.CodeAnalysis;
    using System.IO;

    internal sealed class PdfCompactFontProgram : PdfFontProgram
    {
        [SuppressMessage("Microsoft.Usage", "CA1801:ReviewUnusedParameters", MessageId = "data")]
        internal PdfCompactFontProgram(Stream data)
            : base(data)
        {
        }
    }
}
