namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the alignment of a Pen object in relation to the theoretical, 
    /// zero-width line.
    /// </summary>
    internal enum XLineAlignment
    {
        /// <summary>
        /// Aligns the Pen object so that it is centered over the theoretical line.
        /// </summary>
        Near,

        /// <summary>
        /// Aligns the Pen object so that it is to the right of the theoretical line.
        /// </summary>
        Center,

        /// <summary>
        /// Aligns the Pen object so that it is to the left of the theoretical line.
        /// </summary>
        Far,

        /// <summary>
        /// Has no documentation; its value is 3, one past Far, so reordering members changes its
        /// numeric value.
        /// </summary>
        BaseLine,
    }
}
