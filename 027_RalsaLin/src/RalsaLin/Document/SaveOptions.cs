using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.IO.NanoXps;
using RalsaLin.Pagination;

namespace RalsaLin.Document
{
    /// <summary>
    /// Base class for all save format options. Use derived classes like <see cref="DocxSaveOptions"/> for specific formats.
    /// </summary>
    public abstract class SaveOptions
    {
        /// <summary>
        /// Gets MIME content type for corresponding file format.
        /// </summary>
        public abstract string ContentType { get; }
        /// <summary>
        /// Tells the save path whether this format has to be written through an intermediate
        /// MemoryStream before reaching the target stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract bool CopyToMemoryStream { get; }

        internal abstract void Save(DocumentModel document, Stream stream, string path);

        /// <summary>
        /// Gets the SaveOptions object for saving in DOCX format. See fields of this class to set additional save options.
        /// </summary>
        public static DocxSaveOptions DocxDefault
        {
            // Each Default property returns a new instance, so changing the returned options never
            // affects later callers.
            get { return new DocxSaveOptions(); }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in PDF format. See fields of this class to set additional save options.
        /// </summary>
        public static PdfSaveOptions PdfDefault
        {
            get { return new PdfSaveOptions(); }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in XPS format. See fields of this class to set additional save options.
        /// </summary>
        public static XpsSaveOptions XpsDefault
        {
            get { return new XpsSaveOptions(); }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in image format. See fields of this class to set additional save options.
        /// </summary>
        public static ImageSaveOptions ImageDefault
        {
            get { return new ImageSaveOptions(); }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in HTML format. See fields of this class to set additional save options.
        /// </summary>
        public static HtmlSaveOptions HtmlDefault
        {
            get { return new HtmlSaveOptions(); }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in text format. See fields of this class to set additional save options.
        /// </summary>
        public static TxtSaveOptions TxtDefault
        {
            get { return new TxtSaveOptions() ; }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in RTF format. See fields of this class to set additional save options.
        /// </summary>
        public static RtfSaveOptions RtfDefault
        {
            get { return new RtfSaveOptions() ; }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in XML format. See fields of this class to set additional save options.
        /// </summary>
        public static XmlSaveOptions XmlDefault
        {
            get { return new XmlSaveOptions(); }
        }

        /// <summary>
        /// Gets the SaveOptions object for saving in Open Office Text format. See fields of this class to set additional save options.
        /// </summary>
        public static OdtSaveOptions OdtDefault
        {
            get { return new OdtSaveOptions(); }
        }

        /// <summary>
        /// Only derived classes in this assembly can be created, which keeps the set of save
        /// formats closed.
        /// </summary>
        private protected SaveOptions()
        {
        }

        internal static SaveOptions FromFilePath(string path)
        {
            // GetExtension includes the leading dot and is empty when there is no extension. That
            // case is rejected before the switch.
            string ext = Path.GetExtension(path);
            if (string.IsNullOrEmpty(ext))
                throw new InvalidOperationException(
                    @"File extension must be specified in DocumentModel.Save method overload that doesn't accept SaveOptions parameter. If you don't want to specify file extension use DocumentModel.Save method overload that accepts SaveOptions parameter.");

            // Case-insensitive matching, so "report.Docx" and "report.DOCX" both map to DOCX.
            switch (ext.ToUpperInvariant())
            {
                case ".DOCX": return new DocxSaveOptions() { Format = DocxFormat.Docx };
                case ".DOCM": return new DocxSaveOptions() { Format = DocxFormat.Docm };
                case ".DOTM": return new DocxSaveOptions() { Format = DocxFormat.Dotm };
                case ".DOTX": return new DocxSaveOptions() { Format = DocxFormat.Dotx };
                case ".PDF": return PdfDefault;
                case ".XPS": return XpsDefault;
                case ".BMP": return new ImageSaveOptions() { Format = ImageSaveFormat.Bmp };
                case ".GIF": return new ImageSaveOptions() { Format = ImageSaveFormat.Gif };
                // Both common spellings of the JPEG and TIFF extensions map to the same format.
                case ".JPG":
                case ".JPEG":
                            return new ImageSaveOptions() { Format = ImageSaveFormat.Jpeg };
                case ".PNG": return new ImageSaveOptions() { Format = ImageSaveFormat.Png };
                case ".TIF":
                case ".TIFF":
                             return new ImageSaveOptions() { Format = ImageSaveFormat.Tiff };
                case ".WDP": return new ImageSaveOptions() { Format = ImageSaveFormat.Wmp };
                case ".HTML":
                case ".HTM": return HtmlDefault;
                case ".MHTML":
                // MHT and MHTML differ from HTML only in HtmlType.
                case ".MHT": return new HtmlSaveOptions() { HtmlType = HtmlType.Mhtml };
                case ".TXT": return TxtDefault;
                case ".RTF": return RtfDefault;
                case ".XML": return XmlDefault;
                case ".ODT": return OdtDefault;
                // Any extension not listed here cannot be saved without explicit options.
                default: throw new InvalidOperationException(Messages.InvalidSaveFileExtension(ext));
            }
        }

        /// <summary>
        /// Page-based saving is the default for unsupported formats. Only the formats named in the
        /// message override it.
        /// </summary>
        internal virtual void Save(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true)
        {
            throw new InvalidOperationException(
                "Saving document pages is not supported for the specified file format. It is supported for PDF, XPS and image file formats.");
        }

        internal static void SetMetafileScaleFactor(ref double field, double value)
        {
            // Zero and negative scale factors are rejected, and the field keeps its previous
            // value.
            if (value <= 0)
                throw new ArgumentOutOfRangeException("value", value, RalsaLin.Messages.ArgumentMustBeGreater(0));

            field = value;
        }
    }
}
