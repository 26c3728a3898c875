using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.Document.External.Xml;
using RalsaLin.Office.Document.Internal;

namespace RalsaLin.Office.Document.Html
{
    /// <summary>
    /// Provides support for writting an HTML or MHTML (a web archive) file.
    /// </summary>
    internal abstract class HtmlWriterBuilderBase
    {
        /// <summary>
        /// Only the constructor assigns these two fields; the shown members never read them, and
        /// the Options property below does not return this field.
        /// </summary>
        readonly DocumentModel document;
        readonly HtmlSaveOptions options;

#pragma warning disable 0169

        protected readonly XWriter mainWriter;
        protected readonly string filesDirectoryPath;
        protected readonly string filesDirectorySrcPath;
        protected readonly bool useInlineEmbeddedImages;
        /// <summary>
        /// Keyed by stream reference, so the same picture stream maps to one entry and is not
        /// extracted twice.
        /// </summary>
        protected readonly Dictionary<Stream, HtmlPictureItem> imageCache;

#pragma warning restore 0169

        /// <summary>
        /// Header, data and footer are separate steps so the HTML and MHTML builders can each wrap
        /// the same body in their own framing.
        /// </summary>
        public abstract void WriteHeader();

        public abstract void WriteFooter();

        public abstract void WriteData();

        public abstract void ExtractPictures();

        public abstract string GetPicturesSrcFolder();

        /// <summary>
        /// Creates a new instance of the <see cref="HtmlWriterBuilderBase"/> class.
        /// </summary>
        /// <param name="document">
        /// A <see cref="DocumentModel"/> to be stored in the file.
        /// </param>
        /// <param name="options">
        /// An instance of <see cref="HtmlSaveOptions"/> class .
        /// </param>
        /// <param name="writer">
        /// Instance of XWriter.
        /// </param>
        public HtmlWriterBuilderBase(DocumentModel document, HtmlSaveOptions options,
            XWriter writer, string path)
        {
            this.document = document;
            this.options = options;
        }

        /// <summary>
        /// Save options.
        /// </summary>
        public HtmlSaveOptions Options { get { return null; } }

        /// <summary>
        /// Write XHTML document using supplied XML writer.
        /// </summary>
        /// <param name="writer"></param>
        protected void WriteDocument(XWriter writer)
        {
        }

        /// <summary>
        /// Writes whole document.
        /// </summary>
        void WriteWholeDocument(XWriter writer)
        {
        }

        /// <summary>
        /// Writes properties of document.
        /// </summary>
        void WriteDocumentProperties(XWriter writer)
        {
        }

        /// <summary>
        /// Writes document content.
        /// </summary>
        void WriteDocumentContent(XWriter writer)
        {
        }

        /// <summary>
        /// Writes title and meta header element.
        /// </summary>
        static void WriteTitleAndMeta(XWriter writer, string title, Dictionary<string, string> properties)
        {
        }
    }
}
