/*
 * Base for font programs: holds the stream given at construction for subclasses to read.
 */
namespace RalsaLin.Pdf.Content.Text.FontPrograms
{
    using System.IO;

    internal abstract class PdfFontProgram
    {
        internal PdfFontProgram(Stream data)
        {
            this.Data = data;
        }

        protected Stream Data { get; }
    }
}
