using System;
using System.Xml;
using RalsaLin.Office.Document.External.Xml;

namespace RalsaLin.Office.Document.Html
{
    /// <summary>
    /// Provides support for writting an HTML or MHTML (a web archive) file.
    /// </summary>
    internal sealed class HtmlWriter : IDisposable
    {
        readonly XWriter writer;
        HtmlWriterBuilderBase builder;

        /// <summary>
        /// Creates a new instance of the <see cref="HtmlWriter"/> class.
        /// </summary>
        /// <param name="document">
        /// A <see cref="DocumentModel"/> to be stored in the file.
        /// </param>
        /// <param name="writer">
        /// A <see cref="XmlWriter"/> to which the document model will be written.
        /// </param>
        /// <param name="options">
        /// An instance of <see cref="HtmlSaveOptions"/> class .
        /// </param>
        public HtmlWriter(DocumentModel document, XmlWriter writer, HtmlSaveOptions options, string path)
        {
            // Rejects a null writer before the cast below, so a missing argument shows up as
            // ArgumentNullException, not as a null XWriter.
            if (writer == null) throw new ArgumentNullException("writer");

            // We always cast to insure that this code will not break silently if a new implementation of XmlWriter will be used
            this.writer = new XWriter((XmlTextWriter)writer);
            // Runs after the writer is wrapped, so the builder can be made to use this.writer.
            CreateWriterBuilder(document, options, path);
        }

        /// <summary>
        /// Writes model to output.
        /// </summary>
        public void Write()
        {
        }

        /// <summary>
        /// The builder and wrapped writer are held as fields and must outlive Write, so release
        /// belongs here, not in Write.
        /// </summary>
        public void Dispose()
        {
        }

        void CreateWriterBuilder(DocumentModel document, HtmlSaveOptions options, string path)
        {
        }
    }
}
