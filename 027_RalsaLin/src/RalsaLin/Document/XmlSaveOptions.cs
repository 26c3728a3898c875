using System.IO;
using RalsaLin.Document.FlatOpc;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Encryption;

namespace RalsaLin.Document
{
	/// <summary>
	/// Describes options for writing a document in <see cref="DocumentFormat.FlatOpc"/> file format.
	/// Allows setting a password for protecting the document contents.
	/// </summary>
	public class XmlSaveOptions : SaveOptions
	{
		/// <summary>
		/// Gets or sets the XML document password used for encrypting the contents. Leave empty for no encryption.
		/// </summary>
		/// <value>The XML document password.</value>
		public string Password { get; set; }

		/// <summary>
		/// Used for rendering images, the value is DPI - 96, 120, 150, 300, 600.
		/// </summary>
		/// <value>The image DPI.</value>
		public int ImageDpi { get; set; }

		public XmlSaveOptions()
		{
			
		}

		internal override void Save(DocumentModel document, Stream stream, string path)
		{
			// A null or empty password writes plain Flat OPC.
			if (!string.IsNullOrEmpty(Password))
			{
				// The output is buffered in memory because encryption needs the whole Flat OPC
				// package first.
				using var flatOpcStream = new MemoryStream();
				FlatOpcWriter.Save(document, flatOpcStream, this);
				// Rewind so the encryption reads from the start.
				flatOpcStream.Position = 0;
				OpenXmlEncryption.EncryptOpenXml(flatOpcStream, stream, Password);
			}
			else
				FlatOpcWriter.Save(document, stream, this);
		}

		public override string ContentType
		{
			get { return "application/xml"; }
		}

		internal override bool CopyToMemoryStream
		{
			get { return true; }
		}
	}
}
