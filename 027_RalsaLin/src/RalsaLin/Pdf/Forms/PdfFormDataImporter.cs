/*
 * Base for form-data importers; it keeps the target form and the source stream that each subclass
 * reads in ImportData. Create chooses the FDF or XFDF importer from the format and throws
 * NotSupportedException for any other value.
 */
using System;
using System.IO;

namespace RalsaLin.Pdf.Forms
{
    internal abstract class PdfFormDataImporter
    {
        /// <summary>
        /// Both importers turn this toggle value into null, so an unchecked checkbox or radio
        /// button reads back as null.
        /// </summary>
        internal const string OffValue = "Off";

        protected readonly PdfInteractiveForm form;
        protected readonly Stream stream;

        internal PdfFormDataImporter(PdfInteractiveForm form, Stream stream)
        {
            this.form = form;
            this.stream = stream;
        }

        public abstract void ImportData();

        internal static PdfFormDataImporter Create(PdfInteractiveForm form, Stream stream, PdfFormDataFormat format)
        {
            switch (format)
            {
                case PdfFormDataFormat.FDF:
                    return new PdfFormDataFdfImporter(form, stream);
                case PdfFormDataFormat.XFDF:
                    return new PdfFormDataXfdfImporter(form, stream);
                default:
                    throw new NotSupportedException();
            }
        }
    }
}
