namespace RalsaLin.Drawing.BarCodes
{
    /// <summary>
    /// Predefined barcode types.
    /// </summary>
    internal enum CodeType
    {
        /// <summary>
        /// All numeric barcode type.
        /// </summary>
        Code2of5Interleaved = 0,

        /// <summary>
        /// Alphanumeric barcode type.
        /// </summary>
        Code3of9Standard = 1,

        /// <summary>
        /// OMR (Optical Mark Recognition) barcode type.
        /// </summary>
        Omr = 2,

        /// <summary>
        /// Two dimensional DataMatrix barcode type.
        /// </summary>
        DataMatrix = 3,
    }
}
