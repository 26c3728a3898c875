namespace RalsaLin.Drawing.Imaging.Options
{
    using System.Collections.Generic;
    using System.IO;
    using RalsaLin.Drawing.Imaging.NativeBitmapFrames;

    /// <summary>
    /// Provides options for encode image.
    /// </summary>
    class EncodeImageOptions : ImageOptionsBase
    {
        /// <summary>
        /// Gets or sets the pixel-format for encode-result image.
        /// </summary>
        public BitmapPixelFormat BitmapPixelFormat { get; set; } = default;

        /// <summary>
        /// Gets or sets the input image encoding-format.
        /// </summary>
        public BitmapEncodingFormat BitmapEncodingFormat { get; set; } = default;

        /// <summary>
        /// Gets or sets the frames to encode.
        /// </summary>
        public ICollection<IBitmapFrameContainer> BitmapFrameContainers { get; set; } = default;

        /// <summary>
        /// Gets or sets the stream to write encode-result image.
        /// </summary>
        public Stream OutputStream { get; set; } = default;
    }
}
