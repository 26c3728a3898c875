using System;
using System.IO;
using RalsaLin.Office.Document.Internal;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Load options
    /// </summary>
    public abstract class LoadOptions
    {
        internal abstract DocumentModel Load(Stream stream, string path);

        /// <summary>
        /// If set to true formats unsupported by library will be kept if any possible. Otherwise it is discarded.
        /// True by default.
        /// </summary>
        public bool PreserveUnsupportedFeatures { get; set; }

        internal LoadOptions()
        {
            // Unsupported content is kept unless a caller turns this off.
            this.PreserveUnsupportedFeatures = true;
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .docx extension.
        /// </summary>
        public static DocxLoadOptions DocxDefault
        {
            // Each default property returns a new instance, so changing one caller's options does
            // not affect another.
            get
            {
                return new DocxLoadOptions();
            }
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .doc extension. You will have to specify appropriate DocLoadOptions when reading this document format since
        /// library has to analyze the input stream to determine correct loading method because .doc format is used by several
        /// unrelated programs.
        /// </summary>
        public static DocLoadOptions DocDefault
        {
            get
            {
                return new DocLoadOptions();
            }
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .html/.htm extension. You will have to specify correct HtmlLoadOptions if the html document is of different type:
        /// mht, eml or just pure html. Pure html doesn't need to be loaded by specialized parser, MhtParser can load plain html
        /// too. However for performance it is recommended that pure html is loaded by HtmlParser which is not as complex as MhtParser.
        /// </summary>
        public static HtmlLoadOptions HtmlDefault
        {
            get
            {
                return new HtmlLoadOptions();
            }
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .odt extension.
        /// </summary>
        public static OdtLoadOptions OdtDefault
        {
            get
            {
                return new OdtLoadOptions();
            }
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .rtf extension.
        /// </summary>
        public static RtfLoadOptions RtfDefault
        {
            get
            {
                return new RtfLoadOptions();
            }
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .pdf extension.
        /// </summary>
        public static PdfLoadOptions PdfDefault
        {
            get
            {
                return new PdfLoadOptions();
            }
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .txt extension.
        /// </summary>
        public static TxtLoadOptions TxtDefault
        {
            get
            {
                return new TxtLoadOptions();
            }
        }

        /// <summary>
        /// Returns default options used by DocumentModel.Load and DocumentModel.LoadAsync when file is determined to have
        /// .xml extension. You will have to specify appropriate WordProcessingMLLoadOptions and OpenContentLoadOptions because
        /// XML type of a given document can not be determined from its file extension.
        /// </summary>
        public static XmlLoadOptions XmlDefault
        {
            get
            {
                return new XmlLoadOptions();
            }
        }

        internal virtual bool MustBeSeekableStream
        {
            get
            {
                return false;
            }
        }

        internal static LoadOptions FromFilePath(string path)
        {
            // GetExtension returns the extension with its leading dot, e.g. ".docx" for "a.docx",
            // and an empty string when there is none.
            var ext = System.IO.Path.GetExtension(path);
            if (String.IsNullOrEmpty(ext))
            {
                throw new InvalidOperationException(
                    "File extension must be specified in DocumentModel.Load method overload that doesn't " +
                    "accept LoadOptions parameter. If you don't want to specify file extension use DocumentModel.Load " +
                    "method overload that accepts LoadOptions parameter."
                );
            }

            // Upper-casing with the invariant culture makes matching case-insensitive and
            // independent of the current culture.
            var upperExt = ext.ToUpperInvariant();
            switch (upperExt)
            {
                case ".DOCX":
                case ".DOCM":
                case ".DOTM":
                case ".DOTX":
                    return LoadOptions.DocxDefault;
                case ".DOC":
                case ".DOT":
                    // The .doc extension is shared by unrelated formats, so the content is
                    // sniffed; if analysis gives no answer the Word binary defaults are used.
                    using (var stream = RalsaLin.Office.IO.StreamHelper.Open(path, forceSequential: false))
                        return FileFormatAnalyzer.DetermineLoadOptions(stream) ?? LoadOptions.DocDefault;
                case ".HTML":
                case ".HTM":
                    return LoadOptions.HtmlDefault;
                case ".MHTML":
                case ".MHT":
                    // MHT files need the MHTML parser; plain HTML defaults stay with the simpler
                    // parser.
                    return new HtmlLoadOptions() { HtmlType = HtmlType.Mhtml };
                case ".ODT":
                    return LoadOptions.OdtDefault;
                case ".RTF":
                    return LoadOptions.RtfDefault;
                case ".PDF":
                    return LoadOptions.PdfDefault;
                case ".TXT":
                    return LoadOptions.TxtDefault;
                case ".XML":
                    // Unlike .doc, there is no fallback here: if the analyzer cannot identify the
                    // XML type, the result is null.
                    using (var stream = RalsaLin.Office.IO.StreamHelper.Open(path, forceSequential: false))
                        return FileFormatAnalyzer.DetermineLoadOptions(stream);
                default:
                    // Any extension not listed above is rejected rather than guessed.
                    throw new InvalidOperationException(Messages.InvalidLoadFileExtension(ext));
            }
        }
    }
}
