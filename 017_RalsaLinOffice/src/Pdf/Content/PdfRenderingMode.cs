namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Determines whether showing text shall cause glyph outlines to be stroked, filled, used as a clipping boundary, or some combination of the three.
    /// </summary>
    internal enum PdfRenderingMode
    {
        /// <summary>
        /// Fill text.
        /// </summary>
        Fill,

        /// <summary>
        /// Stroke text.
        /// </summary>
        Stroke,

        /// <summary>
        /// Fill, then stroke text.
        /// </summary>
        FillStroke,

        /// <summary>
        /// Neither fill nor stroke text (invisible).
        /// </summary>
        None,

        /// <summary>
        /// Fill text and add to path for clipping.
        /// </summary>
        FillClip,

        /// <summary>
        /// Stroke text and add to path for clipping.
        /// </summary>
        StrokeClip,

        /// <summary>
        /// Fill, then stroke text and add to path for clipping.
        /// </summary>
        FillStrokeClip,

        /// <summary>
        /// Add text to path for clipping.
        /// </summary>
        Clip
    }
}
