/*
 * Base for form-data importers: it holds the target form and the source stream that subclasses
 * read from, and it picks the concrete importer for a format. Create returns the FDF or XFDF
 * reader, and the caller then runs ImportData.
 */
using System;
using System.IO;
using RalsaLin.Office.Pdf.Forms.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Pdf.Forms
{
    internal abstract class PdfFormDataImporter
    {
        protected readonly PdfInteractiveForm form;
        protected readonly Stream stream;

        public abstract void ImportData();

        internal PdfFormDataImporter(PdfInteractiveForm form, Stream stream)
        {
            this.form = form;
            this.stream = stream;
        }

        internal static PdfFormDataImporter Create(
            PdfInteractiveForm form, Stream stream, PdfFormDataFormat format)
        {
            switch (format)
            {
                case PdfFormDataFormat.FDF:
                    return new PdfFormDataFdfImporter(form, stream);

                case PdfFormDataFormat.XFDF:
                    return new PdfFormDataXfdfImporter(form, stream);

                default:
                    // Any other format is rejected here, when the importer is created, before the
                    // stream is touched.
                    throw new NotSupportedException();
            }
        }

        internal const string OffValue = "Off";
    }
}
