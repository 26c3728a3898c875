/*
 * Saves a PDF document as XPS by rendering it through WPF. Save first checks that WPF may be used
 * and commits pending document changes so they are rendered. It then writes the output with a WPF
 * XPS writer whose renderer context is disposed when writing ends.
 */
using System.IO;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pagination;
using RalsaLin.Office.Pdf.Rendering;

namespace RalsaLin.Office.Pdf
{
    internal sealed class XpsSaveOptions : SaveOptions
    {
        public XpsSaveOptions() :
            base()
        {
        }

        internal override void Save(PdfDocument document, Stream stream, string path)
        {
            WpfInterop.VerifyWpfUsage(true);

            document.CommitChanges();

            this.SaveWithWpf(document, stream, path);
        }

        void SaveWithWpf(PdfDocument document, Stream stream, string path)
        {
            using (WpfRendererContext context = new WpfRendererContext(true, false, PdfOutputDeviceType.Screen))
            {
                new WpfXpsDocumentWriter(context).WriteToStream(document, stream, path);
            }
        }
    }
}
