using System;
using System.IO;
using System.Text;
using RalsaLin.Office.Document.FlatOpc;
using RalsaLin.Office.Document.Internal;
using RalsaLin.Office.Document.WordML;
using RalsaLin.Office.OpenXml.Encryption;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Contains properties and methods specifying how Xml documents should be parsed.
    /// </summary>
    public class XmlLoadOptions : LoadOptions
    {
        /// <summary>
        /// Gets or sets the password that is required to decrypt the document.
        /// </summary>
        public string Password { get; set; }

        /// <summary>
        /// Specifies the type of XML document to load.
        /// </summary>
        public XmlType XmlType { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="XmlLoadOptions"/> class.
        /// </summary>
        public XmlLoadOptions()
        {
        }

        /// <summary>
        /// The stream has to be read once for detection and then read again by the reader, so it
        /// must be seekable.
        /// </summary>
        internal override bool MustBeSeekableStream =>
            true;

        internal override DocumentModel Load(Stream stream, string path)
        {
            // An encrypted package is decrypted with Password first; any other stream is passed on
            // for detection.
            stream = OpenXmlEncryption.CheckAndDecryptOpenXml(stream, Password, FileFormatAnalyzer.IsValidFormat);
            // The detection result is used only to compare the content against the XmlType the
            // caller asked for.
            XmlLoadOptions loadOptions = FileFormatAnalyzer.DetermineXmlLoadOptions(stream, Encoding.UTF8);

            // A mismatch throws with a hint about the correct setting instead of failing while
            // parsing.
            if (loadOptions.XmlType == XmlType.FlatOPC && XmlType == XmlType.WordML)
            {
                throw new ArgumentException("Error trying to read Flat OPC XML as Word 2003 XML Document. Try setting XmlLoadOptions.XmlType " +
                    "to XmlType.FlatOPC instead.");
            }
            if (loadOptions.XmlType == XmlType.WordML && XmlType == XmlType.FlatOPC)
            {
                throw new ArgumentException("Error trying to read Word 2003 XML Document as Flat OPC XML. Try setting XmlLoadOptions.XmlType " +
                   "to XmlType.WordML instead.");
            }

            // Any XmlType other than FlatOPC is read as WordML.
            return XmlType != XmlType.FlatOPC ?
                WordMLReader.Load(stream, path, this)
                : FlatOpcReader.Load(stream, path, this);
        }
    }
}
