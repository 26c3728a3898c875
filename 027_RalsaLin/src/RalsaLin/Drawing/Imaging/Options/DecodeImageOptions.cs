namespace RalsaLin.Drawing.Imaging.Options
{
    using System.IO;

    /// <summary>
    /// Provides options for decode image.
    /// </summary>
    class DecodeImageOptions : ImageOptionsBase
    {
        /// <summary>
        /// Gets or sets the pixel-format for decode-result image.
        /// </summary>
        public BitmapPixelFormat BitmapPixelFormat { get; set; } = default;

        /// <summary>
        /// Gets or sets the input image encoding-format.
        /// </summary>
        public BitmapEncodingFormat BitmapEncodingFormat { get; set; } = default;

        /// <summary>
        /// Gets or sets the stream to read image.
        /// </summary>
        public Stream InputStream { get; set; }
    }
}
