namespace RalsaLin.Office.Pdf.Content.Patterns
{
    /// <summary>
    /// Specifies pattern types.
    /// </summary>
    internal enum PdfPatternType
    {
        /// <summary>
        /// Tiling pattern.
        /// </summary>
        Tiling,

        /// <summary>
        /// Shading pattern.
        /// </summary>
        Shading
    }
}
