/*
 * Holds the settings for writing a DocumentModel as HTML or MHTML and drives the write. The
 * stream-based Save wraps the stream in an XmlWriter built from GetXmlWriterSettings. The other
 * Save takes a writer the caller already has and passes a null path. Both end in SaveInternal,
 * where HtmlWriter does the actual output. The encoding defaults to UTF-8 without a byte order
 * mark. HtmlType decides both the reported ContentType and the XML conformance level.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using RalsaLin.Document.Html;

namespace RalsaLin.Document
{
    public sealed class HtmlSaveOptions : SaveOptions
    {
        private Encoding encoding = new UTF8Encoding(false);

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="0"]/*'/>
        public string FilesDirectoryPath { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="1"]/*'/>
        public string FilesDirectorySrcPath { get; set; }

        public HtmlType HtmlType { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="2"]/*'/>
        public bool EmbedImages { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="7"]/*'/>
        public bool EmbedOnlineVideos { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="3"]/*'/>
        public bool KeepImageLinks { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="4"]/*'/>
        public bool UseContentIdHeaders { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="5"]/*'/>
        public bool UseSemanticElements { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="6"]/*'/>
        public bool IgnoreStyles { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlSaveOptions.xml' path1='Comments/Property[@name="8"]/*'/>
        public override string ContentType
        {
            get
            {
                // With the default encoding, WebName gives "utf-8", so the result is "text/html;
                // charset=utf-8". For Mhtml the result is "message/rfc822", whatever the encoding.
                return this.HtmlType == HtmlType.Mhtml
                    ? "message/rfc822"
                    : ("text/html; charset=" + this.Encoding.WebName);
            }
        }

        internal override bool CopyToMemoryStream
        {
            get { return false; }
        }

        /// <summary>
        /// The value feeds both the XmlWriterSettings encoding and the charset in ContentType, so
        /// null is refused here instead of failing later.
        /// </summary>
        public Encoding Encoding
        {
            get { return this.encoding; }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value");
                }

                this.encoding = value;
            }
        }

        internal override void Save(DocumentModel document, Stream stream, string path)
        {
            // The writer is created with CloseOutput off, so the caller's stream stays open after
            // saving.
            XmlWriter writer = XmlWriter.Create(stream, this.GetXmlWriterSettings());
            this.SaveInternal(writer, path, document);
        }

        /// <summary>
        /// For callers that already own an XmlWriter; no path is passed, so HtmlWriter receives
        /// null for it.
        /// </summary>
        internal void Save(DocumentModel document, XmlWriter writer)
        {
            if (writer == null)
            {
                throw new ArgumentNullException("writer");
            }

            this.SaveInternal(writer, null, document);
        }

        private void SaveInternal(XmlWriter writer, string path, DocumentModel document)
        {
            // path may be null when reached through the XmlWriter overload.
            var htmlWriter = new HtmlWriter(document, writer, this, path);
            htmlWriter.Write();
        }

        internal XmlWriterSettings GetXmlWriterSettings()
        {
            // OmitXmlDeclaration drops the XML prolog. Mhtml uses Fragment conformance, so the
            // writer accepts output without a single root element. HTML keeps Document
            // conformance.
            return new XmlWriterSettings
            {
                CloseOutput = false,
                Encoding = this.Encoding,
                OmitXmlDeclaration = true,
                ConformanceLevel = (this.HtmlType == HtmlType.Mhtml
                                    ? ConformanceLevel.Fragment
                                    : ConformanceLevel.Document)
            };
        }
    }
}
