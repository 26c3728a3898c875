namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Specifies the shape to be used at the ends of open subpaths when they are stroked.
    /// </summary>
    internal enum PdfLineCap
    {
        /// <summary>
        /// Butt caps.
        /// </summary>
        Butt,

        /// <summary>
        /// Round caps.
        /// </summary>
        Round,

        /// <summary>
        /// Projecting square caps.
        /// </summary>
        Square
    }
}
