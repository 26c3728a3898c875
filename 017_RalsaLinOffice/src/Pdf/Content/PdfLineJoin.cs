namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Specifies the shape to be used at the corners of paths that are stroked.
    /// </summary>
    internal enum PdfLineJoin
    {
        /// <summary>
        /// Mitered joins.
        /// </summary>
        Miter,

        /// <summary>
        /// Round joins.
        /// </summary>
        Round,

        /// <summary>
        /// Bevel joins.
        /// </summary>
        Bevel
    }
}
