namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the cap style to be used at the end of lines and within complex 
    /// dashed line patterns.
    /// </summary>
    internal enum XLineCap
    {
        /// <summary>
        /// Terminates the line with no caps. Line appears with specified length.
        /// </summary>
        Flat,

        /// <summary>
        /// Terminates the line with rounded caps. An arc is drawn in addition to 
        /// the line itself. The caps are perpendicular to the end of the line 
        /// and provide a smoother transition than squared caps.
        /// </summary>
        Round,

        /// <summary>
        /// Terminates the line with square caps. Effectively adds half the width of the 
        /// line to the length of the line. The end of the line is buffered with a 
        /// rectangle that is the same width as the line and half as high.
        /// </summary>
        Square,
    }
}
