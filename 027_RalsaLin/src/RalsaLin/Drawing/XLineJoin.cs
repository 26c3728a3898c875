namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the style used for connecting lines in a Pen object.
    /// </summary>
    internal enum XLineJoin
    {
        /// <summary>
        /// Connects the two lines using a sharp corner.
        /// </summary>
        Miter,

        /// <summary>
        /// Connects the lines by rounding the corner.
        /// </summary>
        Round,

        /// <summary>
        /// Connects the lines by drawing a straight line between the end points.
        /// </summary>
        Bevel,
    }
}
