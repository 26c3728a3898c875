namespace External.Fixed.Structure
{
    /// <summary>
    /// The border style in the area of the fixed page.
    /// </summary>
    internal enum BorderStyle
    {
        /// <summary>
        /// No border.
        /// </summary>
        None = 0,

        /// <summary>
        /// The single colored border.
        /// </summary>
        Single = 1,

        /// <summary>
        /// The double colored border.
        /// </summary>
        Double = 2,

        /// <summary>
        /// The triple colored border.
        /// </summary>
        Triple = 3,
    }
}
