using System;
using System.Text;
using System.Xml;
using RalsaLin.Office.Document.Html;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a SaveOptions specified for a HTML file or stream.
    /// </summary>
    public sealed class HtmlSaveOptions : SaveOptions
    {
        /// <summary>
        /// UTF-8 without a byte order mark, so the output starts directly with markup.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Encoding encoding = new UTF8Encoding(false);

        /// <summary>
        /// Gets or sets a path to a .css/.js files directory, where exported images and videos will be saved.
        /// Defines <i>href</i> for .css and <i>src</i> for .js. if <see cref="HtmlSaveOptions.FilesDirectorySrcPath"/> is not set.
        /// </summary>
        public string FilesDirectoryPath
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a path that will represent .css/.js files directory defined inside <i>href</i> for .css or <i>src</i> for .js in exported HTML.
        /// </summary>
        public string FilesDirectorySrcPath
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the type of the HTML being saved.
        /// </summary>
        public HtmlType HtmlType
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether to embed images as base64 data in img tag.
        /// </summary>
        public bool EmbedImages
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether to embed online video inside HTML iframe.
        /// </summary>
        public bool EmbedOnlineVideos
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether to keep the image links.
        /// </summary>
        public bool KeepImageLinks
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether to use CID headers for referenced objects (images, style…).
        /// </summary>
        public bool UseContentIdHeaders
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether to use HTML 5 semantic elements for blocks which have a pure display defined via style (‘div’ => ‘section’ for display:block…).
        /// </summary>
        public bool UseSemanticElements
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether to remove embedded styles from the document.
        /// All other attributes for elements are preserved.
        /// </summary>
        public bool IgnoreStyles
        {
            get;
            set;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HtmlSaveOptions"/> class.
        /// </summary>
        public HtmlSaveOptions()
        {
        }

        /// <inheritdoc />
        public override string ContentType
        {
            get
            {
                // MHTML is a MIME message, so it has no charset parameter. Plain HTML reports the
                // charset of the configured encoding.
                if (this.HtmlType != HtmlType.Mhtml)
                    return "text/html; charset=" + this.Encoding.WebName;
                else
                    return "message/rfc822";
            }
        }

        internal override bool CopyToMemoryStream
        {
        // Indicates whether documents needs to be saved to a MemoryStream first and afterwards copy saved content to destination stream.
            get { return false; }
        }

        /// <summary>
        /// Gets or sets an encoding used for saving an HTML file.
        /// </summary>
        public Encoding Encoding
        {
            get { return this.encoding; }
            set
            {
                if (value == null)
                    throw new ArgumentNullException("value");

                this.encoding = value;
            }
        }

        internal override void Save(DocumentModel document, System.IO.Stream stream, string path)
        {
            // CloseOutput is false in the settings, so the caller's stream stays open after
            // writing.
            this.SaveInternal(XmlWriter.Create(stream, this.GetXmlWriterSettings()), path, document);
        }

        internal void Save(DocumentModel document, XmlWriter writer)
        {
            if (writer == null)
                throw new ArgumentNullException("writer");

            this.SaveInternal(writer, null, document);
        }

        private void SaveInternal(XmlWriter writer, string path, DocumentModel document)
        {
            new HtmlWriter(document, writer, this, path).Write();
        }

        internal XmlWriterSettings GetXmlWriterSettings()
        {
            // Only HtmlType.Html requires one well-formed document. Other types are written as
            // fragments, which may have several roots or no root at all.
            return new XmlWriterSettings
            {
                CloseOutput = false,
                Encoding = this.Encoding,
                OmitXmlDeclaration = true,
                ConformanceLevel = this.HtmlType == HtmlType.Html ? ConformanceLevel.Document : ConformanceLevel.Fragment,
            };
        }
    }
}
