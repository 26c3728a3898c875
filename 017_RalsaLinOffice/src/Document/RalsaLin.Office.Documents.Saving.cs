using System;
using System.IO;
using System.Threading;
using External.Fixed;
using External.Fixed.Pdf.Content;
using External.Fixed.StructureRecognition;
using External.Pdf;
using External.Pdf.IO;
using RalsaLin.Office.Document.Pdf;
using RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Document
{
	/// <summary>Specifies PDF loading options.</summary>
	// Token: 0x02000315 RID: 789
	public sealed class PdfLoadOptions : LoadOptions
	{
		/// <summary>Gets or sets a password of the encrypted PDF file.</summary>
		/// <returns>Password of the PDF file.</returns>
		// Token: 0x170009F4 RID: 2548
		// (get) Token: 0x060020D9 RID: 8409 RVA: 0x0006938E File Offset: 0x0006758E
		// (set) Token: 0x060020DA RID: 8410 RVA: 0x00069396 File Offset: 0x00067596
		public string Password { get; set; }

		/// <summary>Gets or sets a type of the PDF file load.</summary>
		/// <returns>Type of PDF load.</returns>
		// Token: 0x170009F5 RID: 2549
		// (get) Token: 0x060020DB RID: 8411 RVA: 0x0006939F File Offset: 0x0006759F
		// (set) Token: 0x060020DC RID: 8412 RVA: 0x000693A7 File Offset: 0x000675A7
		public PdfLoadType LoadType { get; set; }

		/// <summary>Initializes a new instance of <see cref="T:RalsaLin.Office.Document.PdfLoadOptions" />.</summary>
		// Token: 0x060020DD RID: 8413 RVA: 0x000693B0 File Offset: 0x000675B0
		public PdfLoadOptions()
		{
		}

		// Token: 0x060020DE RID: 8414 RVA: 0x000693B8 File Offset: 0x000675B8
		internal override DocumentModel Load(Stream stream, string path)
		{
			// Only HighFidelity avoids WPF; every other load type checks WPF usage and goes
			// through the fixed-document reader.
			if (this.LoadType == PdfLoadType.HighFidelity)
			{
				return this.LoadHighFidelity(stream);
			}
			WpfInterop.VerifyWpfUsage(true);
			return this.LoadWithWpf(stream, path);
		}

		// Token: 0x060020DF RID: 8415 RVA: 0x000693F4 File Offset: 0x000675F4
		private DocumentModel LoadHighFidelity(Stream stream)
		{
			Stream stream2 = stream;
			global::RalsaLin.Office.Pdf.PdfLoadOptions pdfLoadOptions = new global::RalsaLin.Office.Pdf.PdfLoadOptions();
			// A null password is passed on as an empty string.
			pdfLoadOptions.Password = (this.Password ?? string.Empty);
			DocumentModel result;
			using (global::RalsaLin.Office.Pdf.PdfDocument pdfDocument = global::RalsaLin.Office.Pdf.PdfDocument.Load(stream2, pdfLoadOptions))
			{
				result = PdfReadDirector.Read(pdfDocument);
			}
			return result;
		}

		// Token: 0x060020E0 RID: 8416 RVA: 0x00069448 File Offset: 0x00067648
		private DocumentModel LoadWithWpf(Stream stream, string path)
		{
			FixedDocument fixedDocument = null;
			try
			{
				// The font base URI is set in a shared static field before reading, because the
				// font converter uses it during the read.
				Interlocked.Exchange<Uri>(ref FontConverter.baseUri, FontSettings.FontsBaseUri);
				using (GlyphTypefaceReader glyphTypefaceReader = new GlyphTypefaceReader())
				{
					fixedDocument = External.Fixed.Pdf.PdfDocumentReader.Read(PdfReader.Open(stream, this.Password, PdfDocumentOpenMode.ReadOnly), glyphTypefaceReader);
					fixedDocument.Sections = StructureBuilder.Build(fixedDocument.Pages);
				}
			}
			catch (PdfReaderException ex)
			{
				// The reader's error text is matched exactly to turn password failures into
				// specific messages; these two messages drop the inner exception.
				if (ex.Message == StringLiterals.PasswordRequired)
				{
					throw new InvalidOperationException("PDF document is encrypted. Please specify a password to open it.");
				}
				if (ex.Message == StringLiterals.InvalidPassword)
				{
					throw new InvalidOperationException("The password specified to open encrypted PDF document is invalid.");
				}
				throw new InvalidOperationException("Error occurred while loading PDF file. See inner exception for details about the error.", ex);
			}
			catch (Exception innerException)
			{
				throw new InvalidOperationException("Error occurred while loading PDF file. See inner exception for details about the error.", innerException);
			}
			return global::RalsaLin.Office.Document.Fixed.FixedDocumentConverter.Convert(fixedDocument);
		}
	}
}
