/*
 * Provides load settings per file format: each subclass implements Load to turn a stream into a
 * DocumentModel. The static Default properties supply fresh option objects. FromFilePath chooses
 * options from a path's extension, opening the file and inspecting its content where the extension
 * alone does not settle the format.
 */
using RalsaLin.Document.Internal;
using System;
using System.IO;

namespace RalsaLin.Document
{
    public abstract class LoadOptions
    {
        internal abstract DocumentModel Load(Stream stream, string path);

        public bool PreserveUnsupportedFeatures
        {
            get;
            set;
        }

        /// <summary>
        /// The internal constructor keeps subclasses inside this assembly. Unsupported features are
        /// preserved unless this is turned off.
        /// </summary>
        internal LoadOptions()
        {
            PreserveUnsupportedFeatures = true;
        }

        public static DocxLoadOptions DocxDefault
        {
            // Each default property builds a new instance, so changing one returned object does
            // not affect later calls.
            get
            {
                return new DocxLoadOptions();
            }
        }

        public static DocLoadOptions DocDefault
        {
            get
            {
                return new DocLoadOptions();
            }
        }

        public static HtmlLoadOptions HtmlDefault
        {
            get
            {
                return new HtmlLoadOptions();
            }
        }

        public static OdtLoadOptions OdtDefault
        {
            get
            {
                return new OdtLoadOptions();
            }
        }

        public static RtfLoadOptions RtfDefault
        {
            get
            {
                return new RtfLoadOptions();
            }
        }

        public static PdfLoadOptions PdfDefault
        {
            get
            {
                return new PdfLoadOptions();
            }
        }

        public static TxtLoadOptions TxtDefault
        {
            get
            {
                return new TxtLoadOptions();
            }
        }

        public static XmlLoadOptions XmlDefault
        {
            get
            {
                return new XmlLoadOptions();
            }
        }

        internal virtual bool MustBeSeekableStream
        {
            // Subclasses may override this to require a seekable stream; the base requires none.
            get
            {
                return false;
            }
        }

        internal static LoadOptions FromFilePath(string path)
        {
            // For "docs/report.Docx" this gives ".Docx", including the dot.
            string extension = Path.GetExtension(path);

            if (string.IsNullOrEmpty(extension))
                throw new InvalidOperationException("File extension must be specified in DocumentModel.Load method overload that doesn't accept LoadOptions parameter. If you don't want to specify file extension use DocumentModel.Load method overload that accepts LoadOptions parameter.");

            // Matching ignores case: ".Docx" becomes ".DOCX" and selects DocxDefault.
            switch (extension.ToUpperInvariant())
            {
                // docx
                case ".DOCX":
                case ".DOCM":
                case ".DOTM":
                case ".DOTX":
                    return DocxDefault;
                // doc
                case ".DOC":
                case ".DOT":
                    // Binary Word extensions are checked against the file's content. If the
                    // analyzer recognizes nothing, DocDefault is used.
                    using (Stream stream = IO.StreamHelper.Open(path, false))
                        return FileFormatAnalyzer.DetermineLoadOptions(stream) ?? DocDefault;
                // html
                case ".HTML":
                case ".HTM":
                    return HtmlDefault;
                // mhtml
                case ".MHTML":
                case ".MHT":
                    // MHTML uses the HTML options with HtmlType switched to Mhtml.
                    return new HtmlLoadOptions() { HtmlType = HtmlType.Mhtml };
                // odt
                case ".ODT":
                    return OdtDefault;
                // rtf
                case ".RTF":
                    return RtfDefault;
                // pdf
                case ".PDF":
                    return PdfDefault;
                // txt
                case ".TXT":
                    return TxtDefault;
                // Word 2003 Xml or Wordprocessing Xml
                case ".XML":
                    // An XML file may hold either Word XML flavor, so its content decides. The
                    // analyzer's result is returned with no fallback.
                    using (Stream stream = IO.StreamHelper.Open(path, false))
                        return FileFormatAnalyzer.DetermineLoadOptions(stream);
                default:
                    // Any other extension is rejected with a message naming it.
                    throw new InvalidOperationException(Messages.InvalidLoadFileExtension(extension));
            }
        }
    }
}
