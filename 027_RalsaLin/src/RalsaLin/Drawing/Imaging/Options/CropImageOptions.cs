namespace RalsaLin.Drawing.Imaging.Options
{
    using RalsaLin.Drawing.Imaging.NativeBitmapFrames;

    /// <summary>
    /// Provides options for crop image.
    /// </summary>
    class CropImageOptions : ImageOptionsBase
    {
        /// <summary>
        /// Gets or sets the target of frames to crop.
        /// </summary>
        public IBitmapFrameContainer BitmapFrameContainer { get; set; }

        /// <summary>
        /// Gets or sets the x-coordinate of the cropped image.
        /// </summary>
        public int TargetX { get; set; }

        /// <summary>
        /// Gets or sets the y-coordinate of the cropped image.
        /// </summary>
        public int TargetY { get; set; }

        /// <summary>
        /// Gets or sets the width of the cropped image.
        /// </summary>
        public int TargetWidth { get; set; }

        /// <summary>
        /// Gets or sets the height of the cropped image.
        /// </summary>
        public int TargetHeight { get; set; }
    }
}
