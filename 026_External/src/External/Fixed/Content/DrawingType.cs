namespace External.Fixed.Content
{
    /// <summary>
    /// The drawing type.
    /// </summary>
    internal enum DrawingType
    {
        /// <summary>
        /// The page drawing.
        /// </summary>
        Page = 0,

        /// <summary>
        /// The marked content drawing.
        /// </summary>
        Marked = 1,

        /// <summary>
        /// The text drawing.
        /// </summary>
        Text = 2,

        /// <summary>
        /// The path drawing.
        /// </summary>
        Path = 3,

        /// <summary>
        /// The image drawing.
        /// </summary>
        Image = 4,
    }
}
