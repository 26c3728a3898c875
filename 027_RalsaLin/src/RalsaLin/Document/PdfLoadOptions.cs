/*
 * Loads a PDF into a DocumentModel along one of two paths chosen by LoadType. High fidelity reads
 * the PDF and hands it straight to PdfReadDirector. The other path first checks WPF usage, reads
 * the pages into a fixed document with a glyph reader, recognises sections, and converts the
 * result. Both paths pass Password, or an empty string when it is null.
 */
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
			if (LoadType == PdfLoadType.HighFidelity)
			{
				return LoadHighFidelity(stream);
			}
			// The WPF check runs only on the non-high-fidelity path, before any reading.
			WpfInterop.VerifyWpfUsage(true);
			return LoadWithWpf(stream, path);
		}

		private DocumentModel LoadHighFidelity(Stream stream)
		{
			Stream inputStream = stream;
			global::RalsaLin.Pdf.PdfLoadOptions options = new global::RalsaLin.Pdf.PdfLoadOptions
			{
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
				// The font base URI is set atomically before glyphs are read, so font lookups use
				// the current FontSettings.
				System.Threading.Interlocked.Exchange(ref FontConverter.baseUri, FontSettings.FontsBaseUri);
				using GlyphTypefaceReader glyphProvider = new GlyphTypefaceReader();
				// The PDF is opened read-only by the library's own reader, as for high fidelity.
				using (global::RalsaLin.Pdf.PdfDocument pdf = global::RalsaLin.Pdf.PdfDocument.Load(stream, new global::RalsaLin.Pdf.PdfLoadOptions { Password = Password ?? string.Empty }))
					fixedDocument = External.Fixed.Pdf.PdfDocumentReader.Read(pdf, glyphProvider);
				// Structure recognition runs after the PDF is disposed and works only from the
				// fixed document's pages.
				fixedDocument.Sections = External.Fixed.StructureRecognition.StructureBuilder.Build(fixedDocument.Pages);
			}
			catch (global::RalsaLin.Pdf.Security.InvalidPdfPasswordException)
			{
				// Password errors are rethrown without the inner exception; all other failures
				// keep it. With no password given the document needs one, otherwise it was wrong.
				if (string.IsNullOrEmpty(Password))
				{
					throw new InvalidOperationException("PDF document is encrypted. Please specify a password to open it.");
				}
				throw new InvalidOperationException("The password specified to open encrypted PDF document is invalid.");
			}
			catch (Exception innerException)
			{
				throw new InvalidOperationException("Error occurred while loading PDF file. See inner exception for details about the error.", innerException);
			}
			// Conversion runs outside the try, so its exceptions are not wrapped in the loading
			// error.
			return FixedDocumentConverter.Convert(fixedDocument);
		}
	}
}
