namespace RalsaLin.Drawing.Imaging.Options
{
    using System.Buffers;
    using RalsaLin.Drawing.Imaging.NativeBitmapFrames;

    /// <summary>
    /// Provides options for image merge.
    /// </summary>
    class MergeImageOptions : ImageOptionsBase
    {
        /// <summary>
        /// Gets or sets the target of frames to merge.
        /// </summary>
        public IBitmapFrameContainer BitmapFrameContainer { get; set; }

        /// <summary>
        /// Gets or sets the source of frames to add.
        /// </summary>
        public IBitmapFrameContainer BitmapFrameContainerToAdd { get; set; } = default;

        /// <summary>
        /// Gets or sets the x-coordinate of the final merged image.
        /// </summary>
        public int X { get; set; } = default;

        /// <summary>
        /// Gets or sets the y-coordinate of the final merged image.
        /// </summary>
        public int Y { get; set; } = default;

        /// <summary>
        /// Specify the ArrayPool object.
        /// </summary>
        public ArrayPool<byte> ArrayPool { get; set; }
    }
}
