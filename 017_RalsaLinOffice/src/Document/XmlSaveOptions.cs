using System.IO;
using RalsaLin.Office.Document.FlatOpc;
using RalsaLin.Office.OpenXml.Encryption;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Specifies a document save in an Xml format.
    /// </summary>
    public class XmlSaveOptions : SaveOptions
    {
        /// <summary>
        /// Gets or sets the password that is required to decrypt the document.
        /// </summary>
        public string Password { get; set; }

        /// <summary>
        /// Gets or sets the image resolution.
        /// </summary>
        /// <value>The image resolution. Value 0 means the resolution is determined automatically.</value>
        public int ImageDpi { get; set; }

        /// <summary>
        /// Gets the MIME type of the Xml document.
        /// </summary>
        /// <value>The MIME type.</value>
        public override string ContentType =>
            "application/xml";

        /// <summary>
        /// The output is written into a memory stream first, presumably before it is copied to the
        /// target.
        /// </summary>
        internal override bool CopyToMemoryStream => true;

        /// <summary>
        /// Initializes a new instance of the <see cref="XmlSaveOptions"/> class.
        /// </summary>
        public XmlSaveOptions()
        {
        }

        internal override void Save(DocumentModel document, Stream stream, string path)
        {
            // A null or empty password writes plain Flat OPC; otherwise the XML is written to
            // memory and then encrypted into the target stream.
            if (!string.IsNullOrEmpty(Password))
            {
                using (MemoryStream xmlStream = new MemoryStream())
                {
                    FlatOpcWriter.Save(document, xmlStream, this);
                    // Rewinds the stream so the encryption reads the XML from its start.
                    xmlStream.Position = 0;
                    OpenXmlEncryption.EncryptOpenXml(xmlStream, stream, Password);
                }
            }
            else
            {
                FlatOpcWriter.Save(document, stream, this);
            }
        }
    }
}
