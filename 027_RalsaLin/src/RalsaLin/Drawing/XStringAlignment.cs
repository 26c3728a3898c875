namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies how text is aligned in relative to a layout rectangle.
    /// </summary>
    internal enum XStringAlignment
    {
        /// <summary>
        /// Specifies that the text is aligned to the left or top.
        /// </summary>
        Near,

        /// <summary>
        /// Specifies that the text is aligned to the center.
        /// </summary>
        Center,

        /// <summary>
        /// Specifies that the text is aligned to the right or bottom.
        /// </summary>
        Far,
    }
}
