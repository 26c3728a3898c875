/*
 * Supplies fixed PdfWriterSettings values for CMap output, starting with PdfCharInfo.Lf and 7.
 * PdfCMapWriter creates a new instance for each writer.
 */
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Content.Text.IO
{
    internal sealed class PdfCMapWriterSettings : PdfWriterSettings
    {
        internal PdfCMapWriterSettings()
            : base(
                PdfCharInfo.Lf, 7,
                true,
                false,
                false,
                true,
                false,
                false
                )
        {
        }
    }
}
