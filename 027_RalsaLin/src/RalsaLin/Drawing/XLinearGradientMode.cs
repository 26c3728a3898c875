namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the direction of a linear gradient.
    /// </summary>
    internal enum XLinearGradientMode
    {
        /// <summary>
        /// Specifies a gradient from left to right.
        /// </summary>
        Horizontal,

        /// <summary>
        /// Specifies a gradient from top to bottom.
        /// </summary>
        Vertical,

        /// <summary>
        /// Specifies a gradient from upper left to lower right.
        /// </summary>
        ForwardDiagonal,

        /// <summary>
        /// Specifies a gradient from upper right to lower left.
        /// </summary>
        BackwardDiagonal,
    }
}
