namespace RalsaLin.Drawing.BarCodes
{
    /// <summary>
    /// Specifies the default encoding.
    /// </summary>
    internal enum DataMatrixEncoding
    {
        /// <summary>
        /// Specifies ASCII encoding.
        /// </summary>
        Ascii = 0,

        /// <summary>
        /// Specifies C40 encoding.
        /// </summary>
        C40 = 1,

        /// <summary>
        /// Specifies Text encoding.
        /// </summary>
        Text = 2,

        /// <summary>
        /// Specifies X12 encoding.
        /// </summary>
        X12 = 3,

        /// <summary>
        /// Specifies EDIFACT encoding.
        /// </summary>
        EDIFACT = 4,

        /// <summary>
        /// Specifies Base 256 encoding.
        /// </summary>
        Base256 = 5,
    }
}
