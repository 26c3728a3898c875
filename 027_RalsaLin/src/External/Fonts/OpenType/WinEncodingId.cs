namespace External.Fonts.OpenType
{
    /// <summary>
    /// The encoding id in windows name record.
    /// </summary>
    internal enum WinEncodingId
    {
        /// <summary>
        /// The symbol encoding.
        /// </summary>
        Symbol = 0,

        /// <summary>
        /// The unicode encoding.
        /// </summary>
        Unicode = 1,
    }
}
