namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the color space of an XColor struct.
    /// </summary>
    internal enum XColorSpace
    {
        /// <summary>
        /// The color specified is in the RGB space.
        /// </summary>
        Rgb,

        /// <summary>
        /// The color specified is in the CMYK space.
        /// </summary>
        Cmyk,

        /// <summary>
        /// The color specified is in the Grayscale space.
        /// </summary>
        GrayScale,
    }
}
