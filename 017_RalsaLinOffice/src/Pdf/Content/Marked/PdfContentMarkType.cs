namespace RalsaLin.Office.Pdf.Content.Marked
{
    /// <summary>
    /// Specifies content mark type.
    /// </summary>
    internal enum PdfContentMarkType
    {
        /// <summary>
        /// Start.
        /// </summary>
        Start,

        /// <summary>
        /// End.
        /// </summary>
        End,

        /// <summary>
        /// Point.
        /// </summary>
        Point
    }
}
