using System;
using System.IO;
using System.Text;
using RalsaLin.Document.FlatOpc;
using RalsaLin.Document.Internal;
using RalsaLin.Document.WordML;
using RalsaLin.OpenXml.Encryption;

namespace RalsaLin.Document
{
	/// <summary>
	/// Describes options for reading a document in FlatOPC or WordML XML files. Allows reading encrypted XML files.
	/// </summary>
	public class XmlLoadOptions : LoadOptions
	{
		/// <summary>
		/// Gets or sets the XML document password.
		/// </summary>
		/// <value>The XML document password.</value>
		public string Password { get; set; }

		/// <summary>
		/// Gets or sets the read type of the document; one can be WordML for Microsoft Word 2003 XML Files or FlatOPC for Flat OPC XML files.
		/// </summary>
		/// <value>
		/// Same as the document being read.
		/// </value>
		public XmlType XmlType { get; set; }

		public XmlLoadOptions()
		{
		}

		internal override bool MustBeSeekableStream => true;

		internal override DocumentModel Load(Stream stream, string path)
		{
			// Decrypts first when the stream is encrypted, so format detection sees plain XML.
			stream = OpenXmlEncryption.CheckAndDecryptOpenXml(stream, Password, FileFormatAnalyzer.IsValidFormat);
			XmlLoadOptions detectedOptions = FileFormatAnalyzer.DetermineXmlLoadOptions(stream, Encoding.UTF8);
			// Only a conflict between an explicit type and the detected one is rejected.
			if (detectedOptions.XmlType == XmlType.FlatOPC && XmlType == XmlType.WordML)
			{
				throw new ArgumentException("Error trying to read Flat OPC XML as Word 2003 XML Document. Try setting XmlLoadOptions.XmlType to XmlType.FlatOPC instead.");
			}
			else if (detectedOptions.XmlType == XmlType.WordML && XmlType == XmlType.FlatOPC)
			{
				throw new ArgumentException("Error trying to read Word 2003 XML Document as Flat OPC XML. Try setting XmlLoadOptions.XmlType to XmlType.WordML instead.");
			}
			// Every type other than FlatOPC is read as WordML.
			if (XmlType != XmlType.FlatOPC)
				return WordMLReader.Load(stream, path, this);
			else
				return FlatOpcReader.Load(stream, path, this);
		}
	}
}
