/*
 * Holds a document and the format data for content that carries formatting, falling back to the
 * shared initial data when none is passed in. The public FormatData getter hands the field by
 * reference to PdfFormatHelper.GetCachedFormatData, so the helper may swap the stored object for a
 * cached equal one. The explicit interface members read and write the field directly, skipping
 * that step.
 */
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content
{
    // Base implementation for objects with PdfContentFormatData property.
    internal class PdfContentFormatDataProvider : IPdfContentFormatDataProvider, IPdfDocumentProvider
    {
        protected readonly PdfDocument document;
        protected PdfContentFormatData formatData;

        internal PdfContentFormatDataProvider(PdfDocument document, PdfContentFormatData? formatData = null)
        {
            this.document = document;
            this.formatData = formatData ?? PdfContentFormatData.Initial;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public PdfContentFormatData FormatData => PdfFormatHelper.GetCachedFormatData(this, ref this.formatData);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDocument IPdfDocumentProvider.Document => this.document;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentFormatData IPdfContentFormatDataProvider.FormatData
        {
            get => this.formatData;
            set => this.formatData = value;
        }

        void IPdfContentFormatDataProvider.SetFormatDataField(PdfContentFormatData value) => this.formatData = value;
    }
}
