using System;
using System.IO;
using RalsaLin.Drawing;
using RalsaLin.Document.Fixed;
using RalsaLin.Document.Pdf;
using External.Fixed.Pdf.Content;

namespace RalsaLin.Document
{
	public sealed class PdfLoadOptions : LoadOptions
	{
		public string Password { get; set; }

		public PdfLoadType LoadType { get; set; }

		public PdfLoadOptions()
		{
		}

		internal override DocumentModel Load(Stream stream, string path)
		{
			// High fidelity has no WPF needs; the other path must run on a thread that can use
			// WPF.
			if (LoadType == PdfLoadType.HighFidelity)
			{
				return LoadHighFidelity(stream);
			}
			WpfInterop.VerifyWpfUsage(true);
			return LoadWithWpf(stream, path);
		}

		private DocumentModel LoadHighFidelity(Stream stream)
		{
			Stream inputStream = stream;
			global::RalsaLin.Pdf.PdfLoadOptions options = new global::RalsaLin.Pdf.PdfLoadOptions
			{
				// A missing password is passed as empty, letting files without a user password
				// open.
				Password = (Password ?? string.Empty)
			};
			using global::RalsaLin.Pdf.PdfDocument pdf = global::RalsaLin.Pdf.PdfDocument.Load(inputStream, options);
			return PdfReadDirector.Read(pdf);
		}

		private DocumentModel LoadWithWpf(Stream stream, string path)
		{
			External.Fixed.FixedDocument fixedDocument = null;
			try
			{
				// The font base URI is set before reading so glyph lookup finds configured fonts.
				System.Threading.Interlocked.Exchange(ref FontConverter.baseUri, FontSettings.FontsBaseUri);
				using GlyphTypefaceReader glyphProvider = new GlyphTypefaceReader();
				fixedDocument = External.Fixed.Pdf.PdfDocumentReader.Read(External.Pdf.IO.PdfReader.Open(stream, Password, External.Pdf.IO.PdfDocumentOpenMode.ReadOnly), glyphProvider);
				fixedDocument.Sections = External.Fixed.StructureRecognition.StructureBuilder.Build(fixedDocument.Pages);
			}
			catch (External.Pdf.IO.PdfReaderException ex)
			{
				// Password errors are told apart by message text and rethrown without the inner
				// exception; all other failures keep it.
				if (ex.Message == External.Pdf.StringLiterals.PasswordRequired)
				{
					throw new InvalidOperationException("PDF document is encrypted. Please specify a password to open it.");
				}
				if (ex.Message == External.Pdf.StringLiterals.InvalidPassword)
				{
					throw new InvalidOperationException("The password specified to open encrypted PDF document is invalid.");
				}
				throw new InvalidOperationException("Error occurred while loading PDF file. See inner exception for details about the error.", ex);
			}
			catch (Exception innerException)
			{
				throw new InvalidOperationException("Error occurred while loading PDF file. See inner exception for details about the error.", innerException);
			}
			return FixedDocumentConverter.Convert(fixedDocument);
		}
	}
}
