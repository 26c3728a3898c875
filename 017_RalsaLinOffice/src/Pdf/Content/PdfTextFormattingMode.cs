namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Specifies formatting (shaping or reordering) to use when decoding text from content streams.
    /// </summary>
    internal enum PdfTextFormattingMode
    {
        /// <summary>
        /// Default formatting mode. Currently equivalent to the <b>WPF</b> formatting mode.
        /// </summary>
        Default,

        /// <summary>
        /// Underlying technology is like Windows Presentation Foundation (WPF).
        /// </summary>
        WPF,

        /// <summary>
        /// Display with underlying technology like Windows Presentation Foundation (WPF).
        /// </summary>
        /// <remarks>This mode is processing intensive.</remarks>
        WPFDisplay, 

        /// <summary>
        /// Common text layout used on all platforms.
        /// </summary>
        HarfBuzz
    }
}
