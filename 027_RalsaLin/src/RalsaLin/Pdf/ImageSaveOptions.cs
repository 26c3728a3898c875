/*
 * Describes how a PDF document, or a run of its pages, is rendered to a raster image, and drives
 * that render through WPF. Size, resolution, pixel format and TIFF compression are stored here and
 * handed to the writer through IImageSettings and IBitmapSettings, where a NaN size becomes null
 * to mean unset. FromImageFilePath builds options from a file name's extension when no format is
 * given.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Pagination;
using RalsaLin.Pdf.Rendering;
using RalsaLin.Document;

namespace RalsaLin.Pdf
{
    sealed class ImageSaveOptions : SaveOptions, IImageSettings, IBitmapSettings
    {
        public ImageSaveFormat Format { get; set; }
        public int PageNumber { get; set; }
        public int PageCount { get; set; }

        public double Width { get; set; }
        public double Height { get; set; }

        /// <summary>
        /// NaN marks the resolution as unset until DpiX is assigned; the setter never stores a
        /// value of zero or less.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double dpiX = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double dpiY = double.NaN;

        public PixelFormat PixelFormat { get; set; }
        public TiffCompression TiffCompression { get; set; }

        /// <summary>
        /// NaN width and height mean no explicit size; PageCount 1 with PageNumber left at 0 is
        /// what Save passes to GetSegment when nothing else is set.
        /// </summary>
        public ImageSaveOptions()
        {
            Width = double.NaN;
            Height = double.NaN;
            PageCount = 1;
        }

        public ImageSaveOptions(ImageSaveFormat imageFormat) : this()
        {
            Format = imageFormat;
        }

        public double DpiX
        {
            get { return dpiX; }
            set
            {
                if (value <= 0)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentMustBeGreater(0));

                dpiX = value;
            }
        }

        public double DpiY
        {
            get { return dpiY; }
            set
            {
                if (value <= 0)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentMustBeGreater(0));

                dpiY = value;
            }
        }

        /// <summary>
        /// Checks WPF use first, then calls CommitChanges before the content is taken, so the
        /// render starts from the committed state of the document.
        /// </summary>
        internal override void Save(PdfDocument document, Stream stream, string path)
        {
            RalsaLin.Drawing.WpfInterop.VerifyWpfUsage(true);

            document.CommitChanges();

            SaveWithWpf(document, stream, path);
        }

        private void SaveWithWpf(PdfDocument document, Stream stream, string path)
        {
            // The second argument is the negation of IsTransparent, so transparent output builds
            // the context with that flag off; the context is disposed once the bitmap is written.
            using (var context = new WpfRendererContext(false, !this.IsTransparent(), PdfOutputDeviceType.Screen))
            {
                var content = document.GetSegment(PageNumber, PageCount);

                new WpfBitmapWriter(this, context).WriteToStream(content, stream, path);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IImageSettings.IsCroppedToContent => false;

        /// <summary>
        /// Floors the stored size, so a Width of 799.7 gives 799 pixels, and NaN yields null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int? IImageSettings.PixelWidth => double.IsNaN(Width) ? (int?)null : (int)Math.Floor(Width);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int? IImageSettings.PixelHeight => double.IsNaN(Height) ? (int?)null : (int)Math.Floor(Height);
        /// <summary>
        /// The raw PixelFormat value goes through GetResolvedPixelFormat rather than being passed
        /// on as is.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IImageSettings.PixelFormat => this.GetResolvedPixelFormat((int)PixelFormat);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IBitmapSettings.Format => (int)Format;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IBitmapSettings.TiffCompression => (int)TiffCompression;

        internal static ImageSaveOptions FromImageFilePath(string path)
        {
            if (path == null)
                throw new ArgumentNullException("path");

            var extension = Path.GetExtension(path);

            if (string.IsNullOrEmpty(extension))
                throw new InvalidOperationException("File extension must be specified in PdfImageContent.Save method overload that doesn't accept ImageSaveOptions parameter. If you don't want to specify file extension use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.");

            // The comparison ignores case, so "scan.Tif" gives ".TIF" after ToUpperInvariant and
            // maps to Tiff; JPG/JPEG and TIF/TIFF are each two spellings of one format.
            switch (extension.ToUpperInvariant())
            {
                case ".BMP": return new ImageSaveOptions { Format = ImageSaveFormat.Bmp };
                case ".GIF": return new ImageSaveOptions { Format = ImageSaveFormat.Gif };
                case ".JPG":
                case ".JPEG": return new ImageSaveOptions { Format = ImageSaveFormat.Jpeg };
                case ".PNG": return new ImageSaveOptions { Format = ImageSaveFormat.Png };
                case ".TIF":
                case ".TIFF": return new ImageSaveOptions { Format = ImageSaveFormat.Tiff };
                case ".WDP": return new ImageSaveOptions { Format = ImageSaveFormat.Wmp };

                // Any other extension, for example ".pdf", throws rather than falling back to a
                // default format.
                default: throw new InvalidOperationException("File extension is either not supported or not recognized. To specify file format explicitly, use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.");
            }
        }
    }
}
