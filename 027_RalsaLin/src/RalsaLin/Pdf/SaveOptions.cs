/*
 * Chooses how a PdfDocument is written out, with one SaveOptions subclass per output format, each
 * implementing Save. The static properties hand out fresh option objects; for PDF this is a clone
 * of the shared default, so edits stay local. FromFilePath maps a file extension, matched
 * case-insensitively, to options, and falls back to the document's own PDF options when there is
 * no extension. XpsSaveOptions checks WPF use, commits pending document changes, and renders
 * through a WPF XPS writer.
 */
using System;
using System.IO;
using System.IO.Packaging;
using RalsaLin.Drawing;
using RalsaLin.Pagination;
using RalsaLin.Pdf.Rendering;
using Path = System.IO.Path;

namespace RalsaLin.Pdf
{
    abstract class SaveOptions
    {
        internal abstract void Save(PdfDocument document, Stream stream, string path);

        private protected SaveOptions()
        { }

        /// <summary>
        /// Cloning keeps callers from modifying the shared default options.
        /// </summary>
        public static PdfSaveOptions Pdf => PdfSaveOptions.Default.Clone();

        public static XpsSaveOptions Xps => new XpsSaveOptions();

        public static ImageSaveOptions Image => new ImageSaveOptions();

        /// <summary>
        /// Matching is case-insensitive; for example, "report.Jpeg" becomes ".JPEG" and selects
        /// Jpeg. ".PDF" returns the document's own options object, not a copy, while every other
        /// known extension gets new options. Unknown extensions throw.
        /// </summary>
        internal static SaveOptions FromFilePath(PdfDocument document, string path)
        {
            string ext = Path.GetExtension(path);
            if (string.IsNullOrEmpty(ext))
                return document.SaveOptions; // If file has no extension at all, saving it as PDF without any additional extensions.

            switch (ext.ToUpperInvariant())
            {
                case ".PDF":
                    return document.SaveOptions;
                case ".XPS":
                    return SaveOptions.Xps;
                case ".BMP":
                    return new ImageSaveOptions { Format = ImageSaveFormat.Bmp };
                case ".GIF":
                    return new ImageSaveOptions { Format = ImageSaveFormat.Gif };
                case ".JPG":
                case ".JPEG":
                    return new ImageSaveOptions { Format = ImageSaveFormat.Jpeg };
                case ".PNG":
                    return new ImageSaveOptions { Format = ImageSaveFormat.Png };
                case ".TIF":
                case ".TIFF":
                    return new ImageSaveOptions { Format = ImageSaveFormat.Tiff };
                case ".WDP":
                    return new ImageSaveOptions { Format = ImageSaveFormat.Wmp };
                default:
                    throw new InvalidOperationException("File extension is either not supported or not recognized. To specify file format explicitly, use PdfDocument.Save method overload that accepts SaveOptions parameter.");
            }
        }
    }

    sealed class XpsSaveOptions : SaveOptions
    {
        public XpsSaveOptions()
        { }
        
        /// <summary>
        /// Changes are committed before rendering so the XPS output reflects edits not yet written
        /// to the PDF objects.
        /// </summary>
        internal override void Save(PdfDocument document, Stream stream, string path)
        {
            WpfInterop.VerifyWpfUsage(true);
            
            document.CommitChanges();
            SaveWithWpf(document, stream, path);
        }

        void SaveWithWpf(PdfDocument document, Stream stream, string path)
        {
            // The renderer context is disposed as soon as the stream has been written.
            using (var context = new WpfRendererContext(true, false, PdfOutputDeviceType.Screen))
                new WpfXpsDocumentWriter(context).WriteToStream(document, stream, path);
        }
    }
}
