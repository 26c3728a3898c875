using RalsaLin.Office.Document.Packaging;
using System.IO;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Provides a mechanism to specify additional options when working with a Microsoft Word document in <see cref="DocxFormat.Document"/> format.
	/// </summary>
	public sealed class DocxLoadOptions : LoadOptions
	{
		/// <summary>
		/// Specifies the password used to encrypt the document.
		/// </summary>
		private string password;

		/// <summary>
		/// Gets or sets the password required to open a document.
		/// </summary>
		public string Password
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Returned as stored. Null means no password was set.
				return this.password;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.password = value;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="DocxLoadOptions"/> class.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public DocxLoadOptions()
		{
		}

		/// <summary>
		/// Gets a value indicating whether the input stream must be seekable.
		/// </summary>
		internal override bool MustBeSeekableStream
		{
			// Loading this format needs a seekable stream, so callers must buffer a stream that is
			// not seekable before passing it here.
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return true; }
		}

		/// <summary>
		/// Returns a <see cref="DocumentModel" /> instance with the document in OpenXML format.
		/// </summary>
		/// <param name="stream">The stream.</param>
		/// <param name="path">A path to underlying OPC package.</param>
		/// <returns>Word processing document.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override DocumentModel Load(Stream stream, string path)
		{
			return null;
		}
	}
}
