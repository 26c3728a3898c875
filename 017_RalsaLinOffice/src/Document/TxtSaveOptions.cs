using System;
using System.IO;
using System.Text;
using RalsaLin.Office.Document.Txt;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Contains options for saving the document as a Txt file.
    /// </summary>
    public sealed class TxtSaveOptions : SaveOptions
    {
        /// <summary>
        /// UTF-8 without a BOM, so the output file does not start with a byte order mark.
        /// </summary>
        private Encoding encoding = new UTF8Encoding(false);
        private string paragraphBreak = Environment.NewLine;
        /// <summary>
        /// Initializes a new instance of the <see cref="TxtSaveOptions"/> class.
        /// </summary>
        public TxtSaveOptions()
        {
        }

        /// <summary>
        /// Gets the MIME type of the text document.
        /// </summary>
        /// <value>The MIME type.</value>
        public override string ContentType =>
            "text/plain; charset=" + Encoding.WebName;

        /// <summary>
        /// Text is written straight to the target stream, with no intermediate buffering in memory.
        /// </summary>
        internal override bool CopyToMemoryStream => false;

        /// <summary>
        /// Gets or sets the encoding of a text document.
        /// </summary>
        /// <value>Default value is UTF-8.</value>
        /// <exception cref="ArgumentNullException">When setting, the value is null.</exception>
        public Encoding Encoding
        {
            get
            {
                return encoding;
            }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value");
                }
                encoding = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to be used after paragraph.
        /// </summary>
        /// <value>Default value is Environment.NewLine.</value>
        public string ParagraphBreak
        {
            get
            {
                return paragraphBreak;
            }
            set
            {
                // Null is stored as an empty string, so paragraphs are then written with no
                // separator at all and the getter never returns null.
                paragraphBreak = value ?? string.Empty;
            }
        }

        internal override void Save(DocumentModel document, Stream stream, string path)
        {
            if (stream == null)
            {
                throw new ArgumentNullException("stream");
            }

            // The writer is not disposed, so the caller's stream stays open; TxtWriter.Write has
            // to flush it, or the buffered text is lost.
            StreamWriter streamWriter = new StreamWriter(stream, Encoding);
            new TxtWriter(new ContentRange(document), ParagraphBreak, streamWriter,
                TxtWriterMode.WriteFullTxtDocument).Write();
        }
    }
}
