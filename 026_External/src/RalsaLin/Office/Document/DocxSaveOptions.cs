using RalsaLin.Office.Document.Packaging;
using System.IO;
using System.Runtime.CompilerServices;
using System.Xml.Linq;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents several options that control the behavior of the save method when the application saves a document in the <see cref="DocxFormat.Document"/> format.
	/// </summary>
	public sealed class DocxSaveOptions : SaveOptions
	{
		/// <summary>
		/// Holds the default DocxFormat value until set.
		/// </summary>
		private DocxFormat format;

		/// <summary>
		/// Specifies the password used to encrypt the document.
		/// </summary>
		private string password;

		/// <summary>
		/// Gets or sets the document format used for the save operation.
		/// </summary>
		public DocxFormat Format
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.format;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.format = value;
			}
		}

		/// <summary>
		/// Gets or sets the password required to open a document.
		/// </summary>
		public string Password
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Returned exactly as set. Null means no password was set.
				return this.password;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.password = value;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="DocxSaveOptions"/> class.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public DocxSaveOptions()
		{
		}

		/// <summary>
		/// Gets suggested content type, to be used when creating a package part or a relationship.
		/// </summary>
		public override string ContentType
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return null;
			}
		}

		/// <summary>
		/// Gets a value indicating whether the input for the <see cref="Save"/> method should be first copied into
		/// a <see cref="MemoryStream"/> stream and then saved to the destination document part.
		/// </summary>
		internal override bool CopyToMemoryStream
		{
			// True means the caller buffers the output in a MemoryStream before writing it to the
			// destination part.
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return true; }
		}

		/// <summary>
		/// Saves document in OOXML format to a given output stream.
		/// </summary>
		/// <param name="document">The <see cref="DocumentModel"/>.</param>
		/// <param name="stream">The stream.</param>
		/// <param name="path">A path to underlying OPC package.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void Save(DocumentModel document, Stream stream, string path)
		{
		}
	}
}
