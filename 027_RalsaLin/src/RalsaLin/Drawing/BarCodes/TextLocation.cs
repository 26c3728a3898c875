namespace RalsaLin.Drawing.BarCodes
{
    /// <summary>
    /// Specifies the possible placement of the human readable text of the barcode.
    /// </summary>
    internal enum TextLocation
    {
        /// <summary>
        /// No text is displayed.
        /// </summary>
        None,

        /// <summary>
        /// The text is displayed above the barcode.
        /// </summary>
        Above,

        /// <summary>
        /// The text is displayed below the barcode.
        /// </summary>
        Below,

        /// <summary>
        /// The text is displayed embedded on the top of the barcode.
        /// </summary>
        AboveEmbedded,

        /// <summary>
        /// The text is displayed embedded on the bottom of the barcode.
        /// </summary>
        BelowEmbedded,
    }
}
