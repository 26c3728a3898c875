namespace External.Fonts.OpenType
{
    /// <summary>
    /// The technology type of font file.
    /// </summary>
    internal enum FontTechnology
    {
        /// <summary>
        /// The font stored as postscript outlines in OpenType file.
        /// </summary>
        PostscriptOutlines = 0,

        /// <summary>
        /// The font stored as truetype outlines in OpenType file.
        /// </summary>
        TrueTypeOutlines = 1,

        /// <summary>
        /// The font stored as ttc file.
        /// </summary>
        TrueTypeCollection = 2,
    }
}
