/*
 * Base class for format-specific save settings, with a factory for each format and FromFilePath,
 * which picks the options from a file's extension. The private protected constructor keeps
 * subclasses inside this assembly.
 */
using System;
using System.IO;

namespace RalsaLin.Office.Pdf
{
    internal abstract class SaveOptions
    {
        internal abstract void Save(PdfDocument document, Stream stream, string path);

        private protected SaveOptions()
        {
        }

        public static PdfSaveOptions Pdf
        {
            get
            {
                // Clone instead of copy constructor for more runtime flexibility & ease of override
                return PdfSaveOptions.Default.Clone(); 
            }
        }

        public static XpsSaveOptions Xps
        {
            get
            {
                // Each access returns a new instance.
                return new XpsSaveOptions();
            }
        }

        public static ImageSaveOptions Image
        {
            get
            {
                return new ImageSaveOptions();
            }
        }

        /// <summary>
        /// Matching ignores case, so "scan.Tiff" gives ".TIFF" and Tiff images. A path with no
        /// extension, or with a .pdf extension, uses the document's own SaveOptions object; .jpg
        /// and .jpeg share one format, as do .tif and .tiff. Any other extension throws
        /// InvalidOperationException.
        /// </summary>
        internal static SaveOptions FromFilePath(PdfDocument document, string path)
        {
            string extension = Path.GetExtension(path);
            if (String.IsNullOrEmpty(extension))
                return document.SaveOptions;

            switch (extension.ToUpperInvariant())
            {
                case ".PDF": return document.SaveOptions;
                case ".XPS": return SaveOptions.Xps;
                case ".BMP": return new ImageSaveOptions { Format = ImageSaveFormat.Bmp };
                case ".GIF": return new ImageSaveOptions { Format = ImageSaveFormat.Gif };
                case ".JPG":
                case ".JPEG": return new ImageSaveOptions { Format = ImageSaveFormat.Jpeg };
                case ".PNG": return new ImageSaveOptions { Format = ImageSaveFormat.Png };
                case ".TIF":
                case ".TIFF": return new ImageSaveOptions { Format = ImageSaveFormat.Tiff };
                case ".WDP": return new ImageSaveOptions { Format = ImageSaveFormat.Wmp };
                default: throw new InvalidOperationException("File extension is either not supported or not recognized. To specify file format explicitly, use PdfDocument.Save method overload that accepts SaveOptions parameter.");
            }
        }
    }
}
