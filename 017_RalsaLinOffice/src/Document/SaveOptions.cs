using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Pagination;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Abstract base class for objects that specify various options used in saving DOCX document to a specific file format.
	/// </summary>
	public abstract class SaveOptions
	{
		private protected SaveOptions()
		{
		}

		/// <summary>
		/// Picks save options from the file extension, ignoring case. A missing extension and an
		/// unknown extension both throw.
		/// </summary>
		internal static SaveOptions FromFilePath(string path)
		{
			// Only the last extension counts, so "a.pdf.docx" is saved as DOCX.
			string ext = Path.GetExtension(path);

			if (string.IsNullOrEmpty(ext))
				throw new InvalidOperationException("File extension must be specified in " + nameof(DocumentModel) + "." + nameof(DocumentModel.Save) + " method overload that doesn't accept " + nameof(SaveOptions) + " parameter. If you don't want to specify file extension use " + nameof(DocumentModel) + "." + nameof(DocumentModel.Save) + " method overload that accepts " + nameof(SaveOptions) + " parameter.");

			switch (ext.ToUpperInvariant())
			{
				case ".DOCX":
					// All four OOXML word extensions use DocxSaveOptions and differ only in
					// Format.
					return new DocxSaveOptions() { Format = DocxFormat.Docx };
				case ".DOCM":
					return new DocxSaveOptions() { Format = DocxFormat.Docm };
				case ".DOTM":
					return new DocxSaveOptions() { Format = DocxFormat.Dotm };
				case ".DOTX":
					return new DocxSaveOptions() { Format = DocxFormat.Dotx };
				case ".PDF":
					// The *Default properties build a new instance on every read, so the returned
					// options can be changed without affecting later saves.
					return SaveOptions.PdfDefault;
				case ".XPS":
					return SaveOptions.XpsDefault;
				case ".BMP":
					return new ImageSaveOptions() { Format = ImageSaveFormat.Bmp };
				case ".GIF":
					return new ImageSaveOptions() { Format = ImageSaveFormat.Gif };
				case ".JPG":
				case ".JPEG":
					return new ImageSaveOptions() { Format = ImageSaveFormat.Jpeg };
				case ".PNG":
					return new ImageSaveOptions() { Format = ImageSaveFormat.Png };
				case ".TIF":
				case ".TIFF":
					return new ImageSaveOptions() { Format = ImageSaveFormat.Tiff };
				case ".WDP":
					return new ImageSaveOptions() { Format = ImageSaveFormat.Wmp };
				case ".HTML":
				case ".HTM":
					return SaveOptions.HtmlDefault;
				case ".MHTML":
				case ".MHT":
					// MHTML uses HTML options with HtmlType switched, not a separate options type.
					return new HtmlSaveOptions() { HtmlType = HtmlType.Mhtml };
				case ".TXT":
					return SaveOptions.TxtDefault;
				case ".RTF":
					return SaveOptions.RtfDefault;
				case ".XML":
					return SaveOptions.XmlDefault;
				case ".ODT":
					return SaveOptions.OdtDefault;
				default:
					throw new InvalidOperationException(Messages.InvalidSaveFileExtension(ext));
			}
		}

		/// <summary>
		/// Gets the HTTP MIME type appropriate for specific <see cref="SaveOptions"/> implementation.
		/// </summary>
		public abstract string ContentType { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal abstract bool CopyToMemoryStream { get; }

		internal abstract void Save(DocumentModel document, Stream stream, string path);

		internal virtual void Save(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true)
		{
			// Only paginating formats override this; all others reject saving pages.
			throw new InvalidOperationException("Saving document pages is not supported for the specified file format. It is supported for PDF, XPS and image file formats.");
		}

		/// <summary>
		/// Accepts only strictly positive scale factors. Zero and negative values throw and leave
		/// the field unchanged.
		/// </summary>
		internal static void SetMetafileScaleFactor(ref double field, double value)
		{
			if (value <= 0)
				throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentMustBeGreater(0));

			field = value;
		}

		/// <summary>
		/// Gets the default <see cref="DocxSaveOptions"/> instance used when saving a DOCX file.
		/// </summary>
		public static DocxSaveOptions DocxDefault
		{
			// Returns a new instance on each read, so changes never leak between callers.
			get { return new DocxSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="PdfSaveOptions"/> instance used when saving a PDF file.
		/// </summary>
		public static PdfSaveOptions PdfDefault
		{
			get { return new PdfSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="XpsSaveOptions"/> instance used when saving a XPS file.
		/// </summary>
		public static XpsSaveOptions XpsDefault
		{
			get { return new XpsSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="ImageSaveOptions"/> instance used an image file.
		/// </summary>
		public static ImageSaveOptions ImageDefault
		{
			get { return new ImageSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="HtmlSaveOptions"/> instance used when saving a HTML file.
		/// </summary>
		public static HtmlSaveOptions HtmlDefault
		{
			get { return new HtmlSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="TxtSaveOptions"/> instance used when saving a plain text file.
		/// </summary>
		public static TxtSaveOptions TxtDefault
		{
			get { return new TxtSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="RtfSaveOptions"/> instance used when saving a rich text file.
		/// </summary>
		public static RtfSaveOptions RtfDefault
		{
			get { return new RtfSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="XmlSaveOptions"/> instance used when saving a WordprocessingML document.
		/// </summary>
		public static XmlSaveOptions XmlDefault
		{
			get { return new XmlSaveOptions(); }
		}

		/// <summary>
		/// Gets the default <see cref="OdtSaveOptions"/> instance used when saving a ODT document.
		/// </summary>
		public static OdtSaveOptions OdtDefault
		{
			get { return new OdtSaveOptions(); }
		}
	}
}
