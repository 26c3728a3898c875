namespace RalsaLin.Drawing.Imaging.Options
{
    using RalsaLin.Drawing.Imaging.NativeBitmapFrames;

    /// <summary>
    /// Provides options for rotate-flip image.
    /// </summary>
    class RotateFlipImageOptions : ImageOptionsBase
    {
        /// <summary>
        /// Gets or sets the target of frames to rotate-flip.
        /// </summary>
        public IBitmapFrameContainer BitmapFrameContainer { get; set; }

        /// <summary>
        /// Gets or sets the type of rotate-flip.
        /// </summary>
        public RotateFlipType RotateFlipType { get; set; }

        /// <summary>
        /// Gets or sets the width of the rotated-flipped image.
        /// </summary>
        public int TargetWidth { get; set; }

        /// <summary>
        /// Gets or sets the height of the rotated-flipped image.
        /// </summary>
        public int TargetHeight { get; set; }
    }
}
