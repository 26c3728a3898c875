namespace RalsaLin.Drawing.BarCodes
{
    /// <summary>
    /// Specifies the base orientation of the BarCode.
    /// </summary>
    internal enum CodeDirection
    {
        /// <summary>
        /// The BarCode direction is left to right.
        /// </summary>
        LeftToRight = 0,

        /// <summary>
        /// The BarCode direction is bottom to top.
        /// </summary>
        BottomToTop = 1,

        /// <summary>
        /// The BarCode direction is right to left.
        /// </summary>
        RightToLeft = 2,

        /// <summary>
        /// The BarCode direction is top to bottom.
        /// </summary>
        TopToBottom = 3,
    }
}
