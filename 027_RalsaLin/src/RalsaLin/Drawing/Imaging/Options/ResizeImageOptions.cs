namespace RalsaLin.Drawing.Imaging.Options
{
    using RalsaLin.Drawing.Imaging.NativeBitmapFrames;

    /// <summary>
    /// Provides options for image resize.
    /// </summary>
    class ResizeImageOptions : ImageOptionsBase
    {
        /// <summary>
        /// Gets or sets the target of frames to resize.
        /// </summary>
        public IBitmapFrameContainer BitmapFrameContainer { get; set; }

        /// <summary>
        ///  Gets or sets the height of the resized image.
        /// </summary>
        public int TargetHeight { get; set; }

        /// <summary>
        /// Gets or sets the width of the resized image.
        /// </summary>
        public int TargetWidth { get; set; }
    }
}
