using System.IO;
using System.Windows;
using System.Windows.Media.Animation;
using System.Windows.Media.Imaging;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Automation;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Class for keeping diferent saving options for generating images from the document.
    /// </summary>
    public sealed class ImageSaveOptions : SaveOptions
    {
        // Horizontal dots-per-inch at which the document will be saved.
        private double dpiX;

        // Vertical dots-per-inch at which the document will be saved.
        private double dpiY;

        // Scale factor at which the the vector graphics `emf`, `emfplus` and `wmf` will be saved.
        private double metafileScaleFactor;

        // Image format in which the document will be saved.
        private ImageSaveFormat format;
        /// <summary>
        /// Zero means no pagination; a nonzero value selects one page and PageCount is then
        /// ignored.
        /// </summary>
        private int pageNumber;
        private int pageCount;
        /// <summary>
        /// Zero width or height means the preferred size of the paginator source is used.
        /// </summary>
        private double width;
        private double height;

        /// <summary>
        /// Gets or sets image format.
        /// </summary>
        /// <remarks>
        /// Format of generated image. More info available in <see cref="ImageSaveFormat"/> topic.
        /// </remarks>
        /// <value>
        /// Image format for save.
        /// </value>
        public ImageSaveFormat Format
        {
            // The getter returns default(ImageSaveFormat) whatever was stored, so the format
            // passed to the constructor is not read back here.
            get { return default(ImageSaveFormat); }
            set { }
        }

        /// <summary>
        /// Gets or sets page number to save.
        /// Page number allows you to export a page into an image.
        /// </summary>
        /// <remarks>
        /// Page saving. By setting this property to a value which is different from zero,
        /// you instruct RalsaLin.Office.Document to export page with the specified index into the
        /// image with one of the supported formats. Please note, in this case property
        /// <see cref="PageCount"/> is neglected and can be omitted.
        /// </remarks>
        /// <value>
        /// Value of zero means no paginatation. This is default value.
        /// </value>
        public int PageNumber
        {
            // Always reads back 0 here, which means no pagination per the value description.
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Gets or sets page count to save.
        /// </summary>
        /// <remarks>
        /// Number of <see cref="IDocumentPaginatorSource"/> pages to into page. Pagination is a whole, but RalsaLin.Office.Document
        /// paginator will return this number of pages. By setting this property
        /// to value greater than neglected you observe number of page which will be returned from <see cref="IDocumentPaginatorSource"/>.
        /// </remarks>
        /// <value>
        /// Value of parameter in pixels. Neglected value means paginator
        /// will return all possible pages.
        /// </value>
        public int PageCount
        {
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Gets or sets saved image width. By default width is neglected.
        /// </summary>
        /// <value>
        /// Value of parameter in pixels. Neglected value means paginator
        /// will return all possible pages.
        /// </value>
        /// <remarks>
        /// Explicit setting for resulted image width. If parameter will be neglected, source
        /// <see cref="IDocumentPaginatorSource"/> preferred width will be used. After importing, paginator and size
        /// parameters fits on each other, so it can observe some modifications.
        /// </remarks>
        public double Width
        {
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Gets or sets saved image height. By default height is neglected.
        /// </summary>
        /// <value>
        /// Value of parameter in pixels. Neglected value means paginator
        /// will return all possible pages.
        /// </value>
        /// <remarks>
        /// Explicit setting for resulted image height. If parameter will be neglected, source
        /// <see cref="IDocumentPaginatorSource"/> preferred height will be used. After importing, paginator and size
        /// parameters fits on each other, so it can observe some modifications.
        /// </remarks>
        public double Height
        {
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Creates a new instance of the RalsaLin.Office.Document.SaveOptions.
        /// </summary>
        public ImageSaveOptions()
        {
        }

        /// <summary>
        /// Creates a new instance of the RalsaLin.Office.Document.IImageSaveOptions.
        /// </summary>
        /// <param name="imageFormat">
        /// Image format to save.
        /// </param>
        public ImageSaveOptions(ImageSaveFormat imageFormat)
        {
            // The only shown place that stores a value in a backing field; the parameterless
            // constructor leaves format at its enum default.
            this.format = imageFormat;
        }

        /// <summary>
        /// Gets or sets <see cref="RenderTargetBitmap"/> horizontal resolution.
        /// </summary>
        /// <remarks>
        /// If dpi will be neglected, default value from source <see cref="IDocumentPaginatorSource"/> will be used.
        /// If <see cref="DpiY"/> will be neglected, it's value will be set to
        /// currently setting <see cref="DpiX"/>.
        /// </remarks>
        /// <value>
        /// New dpi value for <see cref="RenderTargetBitmap"/>. Default value is neglected.
        /// Neglected value means there will be used render target with dpi which corresponds
        /// to dpi in serialized output.
        /// </value>
        public double DpiX
        {
            // When one resolution is left unset it takes the value of the other, so setting only
            // DpiX gives square pixels.
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Gets or sets <see cref="RenderTargetBitmap"/> vertical resolution.
        /// </summary>
        /// <remarks>
        /// If dpi will be neglected, default value from source <see cref="IDocumentPaginatorSource"/> will be used.
        /// If <see cref="DpiX"/> will be neglected, it's value will be set to
        /// currently setting <see cref="DpiY"/>.
        /// </remarks>
        /// <value>
        /// New dpi value for <see cref="RenderTargetBitmap"/>. Default value is neglected.
        /// Neglected value means there will be used render target with dpi which corresponds
        /// to dpi in serialized output.
        /// </value>
        public double DpiY
        {
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Gets or sets metafile scale factor for formats
        /// such as EMF, EMFPLUS and WMF.
        /// </summary>
        /// <remarks>
        /// Setting the <see cref="MetafileScaleFactor"/> property to 5.0 will ensure that
        /// the output resolution is at least five times greater than
        /// the screen resolution. The actual resolution of the output
        /// image depends on several parameters: the resolution of the
        /// rendering target device, the original document encoding
        /// and the metafile scale factor.
        /// </remarks>
        public double MetafileScaleFactor
        {
            // Applies only to the EMF, EMFPLUS and WMF outputs; for example 5.0 asks for at least
            // five times screen resolution.
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Gets a value containing MIME type of format, generated with this options.
        /// </summary>
        public override string ContentType
        {
            get { return null; }
        }

        internal override bool CopyToMemoryStream
        {
            // Always true: image output is first rendered into a memory stream before reaching the
            // caller's stream.
            get { return true; }
        }

        internal override void Save(DocumentModel document, System.IO.Stream stream, string path)
        {
        }

        /// <summary>
        /// Maps the chosen format to its WPF BitmapEncoder; metafile formats are not bitmap
        /// encodings, so they need a separate path.
        /// </summary>
        private static BitmapEncoder CreateEncoder(ImageSaveFormat imageFormat)
        {
            return null;
        }
    }
}
