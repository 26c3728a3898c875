using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.External.OfficeDocument;
using RalsaLin.Office.External.Rendering;
using RalsaLin.Office.Pagination;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Contains options for saving the document as an XPS file.
    /// </summary>
    public sealed class XpsSaveOptions : SaveOptions
    {
        /// <summary>
        /// Hides the field in the debugger, so only the property is shown.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double metafileScaleFactor = 1;

        /// <summary>
        /// Initializes a new instance of the <see cref="XpsSaveOptions"/> class.
        /// </summary>
        public XpsSaveOptions()
        {
        }

        /// <summary>
        /// Gets or sets the factor to scale the metafiles. 
        /// </summary>
        /// <value>The factor to scale metafiles. The default value is 1 (metafiles are rendered in the original resolution).</value>
        /// <exception cref="System.ArgumentOutOfRangeException">When setting, the value is less than 1 or greater than 400.</exception>
        public double MetafileScaleFactor
        {
            get
            {
                return metafileScaleFactor;
            }
            set
            {
                // The shared helper validates the value, which must be between 1 and 400 as the
                // exception documentation states, and then stores it.
                SetMetafileScaleFactor(ref metafileScaleFactor, value);
            }
        }

        /// <summary>
        /// Gets the MIME type of the OpenXPS document.
        /// </summary>
        /// <value>The MIME type.</value>
        public override string ContentType =>
            "application/vnd.ms-xpsdocument";

        internal override bool CopyToMemoryStream => true;

        internal override void Save(DocumentModel document, Stream stream, string path)
        {
            using (FormattedText formattedText = new FormattedText())
            {
                // The FormattedText lives only as long as this save and is disposed when
                // pagination ends.
                Save(document.GetPaginator(null, null, formattedText, false), stream);
            }
        }

        internal override void Save(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true)
        {
            // Checks that WPF can be used here before any rendering starts.
            WpfInterop.VerifyWpfUsage(true);
            SaveWithWpf(documentPaginator, stream);
        }

        private void SaveWithWpf(IDocumentPaginator documentPaginator, Stream stream)
        {
            // Clears the renderer's formatted text for the duration of the write and restores it
            // when the returned object is disposed.
            using (documentPaginator.GetContext<DocumentRenderer>().SetFormattedText(null))
            {
                // The scale factor is read here, at save time, so later changes to the property
                // affect only later saves.
                documentPaginator.Write(new WpfXpsDocumentWriter(new WpfDrawingRendererContext(
                    new BitmapCache(MetafileScaleFactor, null, BitmapProcessor.Default), false, false, false)), stream);
            }
        }
    }
}
